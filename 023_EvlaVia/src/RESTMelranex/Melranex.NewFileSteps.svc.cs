/*
 * Stores an uploaded file in two calls and adds it to a folder in the repository. NewFileStep1
 * saves the request stream to a uniquely named file in the site's Upload folder, optionally
 * converts an image or TIFF into a PDF beside it, and returns the stored name. NewFileStep2 reads
 * a file named by clsSetMethod.TimeStampFileName from that same folder, checks the token, parent
 * folder, name and rights, and inserts the file with the NEWFILE stored procedure; it then deletes
 * the staged file. Both steps resolve names through ResolveUploadPath, so they stay inside Upload.
 * They share the instance fields bytContent, arrResponse and the
 * arrParam/arrValue/arrType/arrReturn/arrDbType/arrSize lists, which are rebuilt before each use,
 * and report "0" or "1" plus a message through getAllResponse.
 */
using System;
using System.Linq;
using System.Web;
using System.Data;
using System.Security.Cryptography;
using DBOperation;
using System.IO;
using System.Data.SqlClient;
using System.Windows.Forms;
using ICSharpCode.SharpZipLib.Zip;
using ICSharpCode.SharpZipLib.Core;
using System.Collections;
using System.Security.AccessControl;
using System.Security.Principal;
using System.Xml.Linq;
using System.ServiceModel.Activation;
using System.ServiceModel.Web;
using GdPicture10;
using PDFSignDll;
using EvlaVia;
using Microsoft.SqlServer.Server;
using Newtonsoft.Json;
using System.ServiceModel;
using DevExpress.XtraRichEdit.Export;
using TwoFactorAuthNet;
using System.Net.Mail;
using System.Net.Cache;
using System.Data.SqlTypes;

namespace RESTMelranex
{
    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete, 
        IFillWorkFlow, IProfile_extended, IProfile_mappings
    {
        #region Step1
        /// <summary>
        /// Saves the raw request stream under a Guid-prefixed name and returns that name in Result.
        /// When Pdf is "true" in any case and the conversion succeeds, it returns the name of the
        /// PDF written next to the original instead. A null Pdf throws inside the try and comes
        /// back as a "1" response.
        /// </summary>
        public Upload NewFileStep1(string TokenID, string Name, string Pdf, System.IO.Stream FileStream)
        {
            Upload objUpload = new Upload();
            try
            {
                //check for token exists..............
                if (!cacheExist(TokenID))
                {
                    // The token is checked first, so an unknown token never writes anything to
                    // disk.
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objUpload.Result = getAllResponse(arrResponse);
                    return objUpload;
                }

                //generating unique prefix concate with the file name...
                string rnd = Guid.NewGuid().ToString("N") + Name;

                //we are saving file in server to remove ambigiuity
                string path = ResolveUploadPath(rnd);

                //****** file convert to Binary Array ************
                byte[] buffer = new byte[16 * 1024];

                // Copies in 16 KB chunks until Read returns 0, so a request body of unknown length
                // is fully drained before its bytes are kept.
                using (var ms = new System.IO.MemoryStream())
                {
                    ms.Position = 0;
                    try
                    {
                        int read;
                        while ((read = FileStream.Read(buffer, 0, buffer.Length)) > 0)
                        {
                            ms.Write(buffer, 0, read);
                        }
                    }
                    catch (Exception)
                    {
                        throw;
                    }
                    // bytContent is an instance field, not a local; Step2 refills the same field
                    // from disk before it uses it.
                    bytContent = ms.ToArray();
                }

                // The original upload is written even when a PDF is requested; a conversion adds a
                // second file and leaves this one in place.
                File.WriteAllBytes(path, bytContent);

                // Taken from the resolved path, so it keeps the Guid prefix: "<guid>scan.tif"
                // gives "<guid>scan", and the PDF becomes "<guid>scan.pdf" in the same folder.
                string nameWithoutExtension = Path.GetFileNameWithoutExtension(path);

                if (Pdf.ToLower() == "true")
                {
                    GdPicture10.GdPictureImaging objgdpicimging = new GdPicture10.GdPictureImaging();
                    objgdpicimging.SetLicenseNumber("YOUR-GDPICTURE-LICENSE-KEY");
                    objgdpicimging.TiffOpenMultiPageForWrite(false);
                    int imgID = objgdpicimging.CreateGdPictureImageFromFile(path);

                    // An id of 0 means GdPicture could not load the file. In that case no PDF is
                    // made and the original stored name is returned.
                    if (imgID != 0)
                    {
                        GdPicture10.GdPicturePDF objgdPDF = new GdPicture10.GdPicturePDF();
                        objgdPDF.SetLicenseNumber("YOUR-GDPICTURE-LICENSE-KEY");
                        objgdPDF.NewPDF();

                        // A single-page image is added in one call; a multi-page TIFF goes through
                        // the page loop below.
                        if (!objgdpicimging.TiffIsMultiPage(imgID))
                        {
                            objgdPDF.AddImageFromGdPictureImage(imgID, false, true);

                            if (objgdPDF.GetStat() == GdPicture10.GdPictureStatus.OK)
                            {
                                // rnd changes only when the add reported OK; otherwise the caller
                                // gets the original upload name.
                                rnd = nameWithoutExtension + ".pdf";
                                objgdPDF.SaveToFile(System.Web.HttpContext.Current.Server.MapPath("~") + "Upload\\" + nameWithoutExtension + ".pdf");
                            }

                            // The PDF document and the image are closed on both outcomes of the
                            // add.
                            objgdPDF.CloseDocument();
                            objgdpicimging.ReleaseGdPictureImage(imgID);
                        }
                        else
                        {
                            var pageCount = objgdpicimging.TiffGetPageCount(imgID);
                            bool flag = true;

                            // Pages are 1-based here. A 3-page TIFF selects pages 1, 2 and 3 and
                            // appends each one as a PDF page.
                            for (int i = 1; i <= pageCount; i++)
                            {
                                objgdpicimging.TiffSelectPage(imgID, i);
                                objgdPDF.AddImageFromGdPictureImage(imgID, false, true);

                                // One failed page stops the loop and clears flag. No partial PDF
                                // is saved, and the TIFF's stored name is returned instead.
                                if (objgdPDF.GetStat() != GdPicture10.GdPictureStatus.OK)
                                {
                                    flag = false;
                                    break;
                                }
                            }

                            if (flag)
                            {
                                rnd = nameWithoutExtension + ".pdf";
                                objgdPDF.SaveToFile(System.Web.HttpContext.Current.Server.MapPath("~") + "Upload\\" + nameWithoutExtension + ".pdf");
                                GdPicture10.GdPictureStatus status = objgdPDF.GetStat();
                            }

                            objgdPDF.CloseDocument();
                            objgdpicimging.ReleaseGdPictureImage(imgID);
                        }
                    }
                }

                // On success, the returned name is the PDF name if a conversion succeeded,
                // otherwise the Guid-prefixed upload name.
                arrResponse = new ArrayList();
                arrResponse.Add("0");
                arrResponse.Add(rnd);
                objUpload.Result = getAllResponse(arrResponse);
            }
            catch (Exception ex)
            {
                // Any exception, including ResolveUploadPath's ArgumentException and I/O errors,
                // becomes "1" with common_exception_msg placed before the exception text.
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objUpload.Result = getAllResponse(arrResponse);
            }

            return objUpload;
        }

        /// <summary>
        /// Maps fileName into the site's Upload folder and returns the full path. GetFullPath
        /// collapses "." and ".." segments first, so "..\\web.config" resolves to the site root,
        /// fails the prefix test and throws. An empty fileName resolves to the folder itself, fails
        /// the length test and also throws. The prefix test ignores case.
        /// </summary>
        private static string ResolveUploadPath(string fileName)
        {
            // The folder is normalised the same way as the candidate path, so StartsWith compares
            // two strings in the same form.
            string uploadDir = Path.GetFullPath(System.Web.HttpContext.Current.Server.MapPath("~") + "Upload\\");
            string fullPath = Path.GetFullPath(uploadDir + fileName);
            if (!fullPath.StartsWith(uploadDir, StringComparison.OrdinalIgnoreCase) || fullPath.Length == uploadDir.Length)
                throw new ArgumentException("Invalid file name");
            return fullPath;
        }
        #endregion

        #region Step2
        /// <summary>
        /// Inserts a staged upload into folder ParentID. Each failed check returns "1" with a
        /// message and ends the method. The NEWFILE call takes a long parameter list held in
        /// parallel lists: index i of arrParam, arrValue, arrType, arrDbType and arrSize together
        /// describe one parameter. Adding or removing a parameter therefore means changing all five
        /// lists at the same position.
        /// </summary>
        public Upload NewFileStep2(clsSetMethod objNewFile)
        {
            Upload objUpload = new Upload();
            DataTable dtProperty = new DataTable();
            Upload objresult = new Upload();
            DataTable dtresult = new DataTable();
            string Profile_data = "";
            string custom_values = "";
            string user;
            string Profile;
            int intCanCreateProfile = 0;
            string strSection;
            const string newfile = "NEWFILE";

            string gennotes = "";
            string filestatus = newfile;
            string duplicateid = "";
            LoginDetails LD = new LoginDetails();
            try
            {
                string strToken = string.Empty;
                strToken = objNewFile.Duplicate; // Duplicate is confused as token @ external service hence passinging token id here 
                DataTable dtblTblUser = new DataTable();

                //check for token exists..............
                if (!cacheExist(objNewFile.TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objUpload.Result = getAllResponse(arrResponse);
                    return objUpload;
                }
                // LD may be null; every later user-id slot falls back to "UR0001" when it is.
                LD = GetLoginDetail(objNewFile.TokenID);

                if (string.IsNullOrEmpty(objNewFile.Name))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("File Name cannot be blank");
                    objUpload.Result = getAllResponse(arrResponse);
                    return objUpload;
                }

                // A result of "F" from FileFolderExist is treated as no such parent folder.
                if (FileFolderExist(objNewFile.ParentID) == "F")
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid parent folder ID");
                    objUpload.Result = getAllResponse(arrResponse);
                    return objUpload;
                }

                string FileName = objNewFile.Name;
                // A true result from Checkstring is taken to mean the name holds one of \ / : * ?
                // < > | or a double quote, and the name is rejected.
                if (Checkstring(ref FileName, "\\/:*?<>|\"\""))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid characters in name");
                    objUpload.Result = getAllResponse(arrResponse);
                    return objUpload;
                }

                user = GetUserID(objNewFile.TokenID);

                // The NEWFILE right on the parent is needed for every file status; an overwrite or
                // new-version request needs a further right below.
                if (!EvlaVia.Common.APIFileFolderRight(objNewFile.ParentID, RIGHT.NEWFILE, user))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(common_security_msg);
                    objUpload.Result = getAllResponse(arrResponse);
                    return objUpload;
                }

                if (!string.IsNullOrEmpty(objNewFile.DocNotes))
                {
                    gennotes = objNewFile.DocNotes;
                }

                // Uses the same path guard as Step1, so TimeStampFileName cannot point outside
                // Upload. A missing file throws from ReadAllBytes and ends in the catch.
                string path = ResolveUploadPath(objNewFile.TimeStampFileName);
                bytContent = File.ReadAllBytes(path);

                // A zero-length file is refused before any database work starts.
                if (bytContent.Length == 0)
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("The passed FileStream is empty");
                    objUpload.Result = getAllResponse(arrResponse);
                    return objUpload;
                }

                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();

                // Single quotes are doubled because the id is spliced into the SQL text of the
                // function calls and of the FOLDERSTRUCTURE query. A null ParentID becomes an
                // empty string.
                string strParentID = (objNewFile.ParentID ?? "").Replace("'", "''");

                // The scalar result is compared as text, so only a value that prints as "True"
                // blocks the insert.
                if (DB.cmdExecuteScalar("SELECT DBO.ISCABINETRESTRICTED('" + strParentID + "')", false).ToString() == "True")
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("New files/folders cannot be created directly under this cabinet due to 'Folder Template' restrictions set by your administrator.");
                    objUpload.Result = getAllResponse(arrResponse);
                    return objUpload;
                }

                //check if file is duplicate and get file id and handle duplicate request
                duplicateid = DB.cmdExecuteScalar("SELECT DBO.ISDUPLICATEBYNAME('" + objNewFile.Name.Replace("'", "''").ToUpper() + "','" + strParentID + "',0)", false).ToString();
                // The mode matters only when a duplicate exists. "1" or any unknown value keeps
                // NEWFILE. "2" asks for OVERWRITE and needs OVERWRITEANDDELETE. "3" asks for
                // NEWVERSION and needs CREATEVERSION. Lacking the needed right returns
                // common_security_msg.
                if (duplicateid != "-1" && !string.IsNullOrEmpty(strToken))
                {
                    switch (strToken)
                    {
                        case "1":
                            filestatus = newfile;
                            break;
                        case "2":
                            filestatus = "OVERWRITE";
                            if (EvlaVia.Common.APIFileFolderRight(objNewFile.ParentID, RIGHT.OVERWRITEANDDELETE, user))
                                filestatus = "OVERWRITE";
                            else
                            {
                                arrResponse = new ArrayList();
                                arrResponse.Add("1");
                                arrResponse.Add(common_security_msg);
                                objUpload.Result = getAllResponse(arrResponse);
                                return objUpload;
                            }
                            break;
                        case "3":
                            filestatus = "NEWVERSION";
                            if (EvlaVia.Common.APIFileFolderRight(objNewFile.ParentID, RIGHT.CREATEVERSION, user))
                                filestatus = "NEWVERSION";
                            else
                            {
                                arrResponse = new ArrayList();
                                arrResponse.Add("1");
                                arrResponse.Add(common_security_msg);
                                objUpload.Result = getAllResponse(arrResponse);
                                return objUpload;
                            }
                            break;
                        default:
                            filestatus = newfile;
                            break;
                    }
                }
                else
                    filestatus = newfile;

                // A named section is looked up within the parent folder. With no Section given,
                // "-1" stands for none and later becomes a null SECTIONID.
                if (!string.IsNullOrEmpty(objNewFile.Section))
                {
                    arrParam = new ArrayList();
                    arrValue = new ArrayList();
                    arrType = new ArrayList();
                    arrReturn = new ArrayList();
                    arrDbType = new ArrayList();
                    arrSize = new ArrayList();

                    arrParam.Add("SECTIONNAME");
                    arrValue.Add(objNewFile.Section);
                    arrDbType.Add(System.Data.SqlDbType.NVarChar);
                    arrType.Add(1);
                    // The declared size is the section name's length, for example 7 for "Finance".
                    arrSize.Add(objNewFile.Section.Length);

                    arrParam.Add("FOLDERID");
                    arrValue.Add(objNewFile.ParentID);
                    arrDbType.Add(System.Data.SqlDbType.Char);
                    arrType.Add(1);
                    arrSize.Add(10);

                    arrParam.Add("SECTIONID");
                    arrValue.Add(DBNull.Value);
                    arrDbType.Add(System.Data.SqlDbType.Char);
                    // SECTIONID is the only entry here that is not type 1, and its value is read
                    // back from arrReturn[0] after the call.
                    arrType.Add(2);
                    arrSize.Add(10);

                    DB.storeProcedureNonQuery("GET_SECTIONIDBYNAME", arrParam, arrValue, arrType, ref arrReturn, arrDbType, arrSize);
                    strSection = arrReturn[0].ToString();
                }
                else
                    strSection = "-1";

                //get profileid profilebyname
                Profile = DB.cmdExecuteScalar("SELECT DBO.GETPROFILEBYNAME('" + (objNewFile.Profile ?? "").Replace("'", "''") + "')", false).ToString();
                // "-1" is treated as no profile of that name; a null Profile is looked up as an
                // empty name.
                if (Profile != "-1")
                {
                    //check whether corresponding profile is used in the corresponding folder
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

                    // FLAG 7 asks API_POSTVALUES for the profiles of folder ParentID. The DataView
                    // counts rows whose PROFILEID equals the requested profile, so a count of 0
                    // means the profile is not offered there.
                    arrValue.Add(7);
                    arrValue.Add(objNewFile.ParentID);
                    arrValue.Add(DBNull.Value);
                    arrValue.Add(DBNull.Value);
                    arrValue.Add(DBNull.Value);
                    arrValue.Add(DBNull.Value);
                    arrValue.Add(DBNull.Value);
                    arrValue.Add(DBNull.Value);
                    arrValue.Add(DBNull.Value);
                    if (LD == null)
                        arrValue.Add("UR0001");
                    else
                        arrValue.Add(LD.UserId);

                    intCanCreateProfile = new DataView(DB.storeProcedureDataTable("API_POSTVALUES", arrParam, arrValue, null), "PROFILEID = '" + Profile + "'", "PROFILEID", DataViewRowState.CurrentRows).Count;
                }

                // An unknown or unlisted profile is dropped, and the folder's own PROFID is sent
                // further down instead.
                if (Profile == "-1" || intCanCreateProfile == 0)
                    Profile = "";

                // The new file takes its security id, and its audit id when AUDITINHERIT is set,
                // from the parent folder's row. A ParentID with no row throws on Rows[0] and ends
                // in the catch.
                var qryFolderStruForSecAudit = DB.cmdDataTable("SELECT SECURITYID,AUDITID,PROFILEID,AUDITINHERIT,PROFID FROM FOLDERSTRUCTURE WHERE FOLDERID='" + strParentID + "'");

                string strSecurityid = qryFolderStruForSecAudit.Rows[0]["SECURITYID"].ToString();
                string strAuditid = qryFolderStruForSecAudit.Rows[0]["AUDITID"].ToString();
                string profile = qryFolderStruForSecAudit.Rows[0]["PROFILEID"].ToString();
                string profileId = qryFolderStruForSecAudit.Rows[0]["PROFID"].ToString();
                bool blnAuditInherit = Convert.ToBoolean(qryFolderStruForSecAudit.Rows[0]["AUDITINHERIT"]);

                // Fresh lists for the NEWFILE parameters. From here on, every Add to arrParam is
                // matched by one Add to each of the other four lists, in the same order.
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

                // A size of 10 fits every status used here: "NEWFILE" has 7 characters,
                // "OVERWRITE" 9 and "NEWVERSION" exactly 10.
                arrParam.Add("FILE_STATUS");
                arrValue.Add(filestatus);
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.VarChar);
                arrSize.Add(10);

                arrParam.Add("SRCFLID");
                // SRCFLID carries the duplicate's file id found above, or null when there was
                // none. It is filled even when the status stayed NEWFILE.
                arrValue.Add((duplicateid == "-1" || duplicateid == "") ? DBNull.Value : (object)duplicateid);
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.Char);
                arrSize.Add(15);

                arrParam.Add("FID");
                arrValue.Add(objNewFile.ParentID);
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.Char);
                arrSize.Add(10);

                arrParam.Add("FNAME");
                arrValue.Add(objNewFile.Name.Trim());
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.NVarChar);
                arrSize.Add(255);

                arrParam.Add("FDESC");
                arrValue.Add(!string.IsNullOrEmpty(objNewFile.Desc) ? objNewFile.Desc : (object)DBNull.Value);
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.NVarChar);
                arrSize.Add(500);

                arrParam.Add("DOCUMENT");
                arrValue.Add(bytContent);
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.VarBinary);
                // The declared size of DOCUMENT equals the byte count, and the same count goes
                // into FSIZE; a 52,480-byte file gives 52480 for both.
                long lng = 0;
                if (bytContent != null)
                    lng = bytContent.Length;
                else
                    lng = 0;
                arrSize.Add(lng);

                arrParam.Add("FSIZE");
                arrValue.Add(lng);
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.Float);
                arrSize.Add(8);

                arrParam.Add("UID");
                if (LD == null)
                    arrValue.Add("UR0001");
                else
                    arrValue.Add(LD.UserId);
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.Char);
                arrSize.Add(6);

                arrParam.Add("VERNOTE");
                arrValue.Add(DBNull.Value);
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.NVarChar);
                arrSize.Add(255);

                arrParam.Add("THUMBNAIL");

                double dblThumbnailSize = 0;

                int pagecnt = 0;
                // Only types the GdPicture viewer can open get a CONSTWIDTH by CONSTHEIGHT
                // thumbnail and a page count through pagecnt. Otherwise pagecnt stays 0 and
                // THUMBNAIL is null with size 0.
                if (CanOpenbyGDPictureViewer(Path.GetExtension(objNewFile.Name.Trim())))
                {
                    byte[] file = CreateThumbnailNew(Path.GetExtension(objNewFile.Name.Trim()), CONSTWIDTH, CONSTHEIGHT, ref pagecnt, 1);
                    if (file != null)
                    {
                        arrValue.Add(file);
                        if ((object)file != DBNull.Value)
                            dblThumbnailSize = file.Length;
                        else
                            dblThumbnailSize = 0;
                    }
                    else
                    {
                        arrValue.Add(DBNull.Value);
                        dblThumbnailSize = 0;
                    }
                }
                else
                {
                    arrValue.Add(DBNull.Value);
                    dblThumbnailSize = 0;
                }
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.VarBinary);
                arrSize.Add(dblThumbnailSize);

                arrParam.Add("NOTES");
                arrValue.Add(gennotes == "" ? DBNull.Value : (object)gennotes);
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.NVarChar);
                arrSize.Add(0);

                arrParam.Add("LINKTO");
                arrValue.Add(DBNull.Value);
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.Char);
                arrSize.Add(10);

                arrParam.Add("PAGECOUNT");
                arrValue.Add(pagecnt);
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.Int);
                arrSize.Add(4);

                arrParam.Add("OCRFLAG");

                // The extension is taken after the last dot and lowercased, so "Scan.PDF" gives
                // "pdf" and OCR.Import. With no dot, LastIndexOf returns -1, Substring(0) returns
                // the whole name, and the file gets OCR.OtherThanPDF. TIFFs get
                // OCR.NotdoOCRImport.
                int indexdot;
                string s;
                s = objNewFile.Name;
                indexdot = s.LastIndexOf('.');
                string final;
                final = s.Substring(indexdot + 1).ToLower();

                if (final == "pdf" || final == "png")
                    arrValue.Add(OCR.Import);
                else if (final == "tif" || final == "tiff")
                    arrValue.Add(OCR.NotdoOCRImport);
                else
                {
                    arrValue.Add(OCR.OtherThanPDF);
                }
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.SmallInt);
                arrSize.Add(2);

                arrParam.Add("SECTIONID");
                arrValue.Add(strSection == "-1" ? DBNull.Value : (object)strSection);
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.Char);
                arrSize.Add(10);

                arrParam.Add("SEID");
                arrValue.Add(strSecurityid);
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.Char);
                arrSize.Add(10);

                arrParam.Add("ATID");
                // When the folder does not pass its audit setting down, the file gets the fixed id
                // "AT00000001" instead of the folder's AUDITID.
                if (blnAuditInherit)
                    arrValue.Add(strAuditid);
                else
                    arrValue.Add("AT00000001");
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.Char);
                arrSize.Add(10);

                arrParam.Add("USERPROFILEDECISION");
                arrValue.Add(1);
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.Char);
                arrSize.Add(10);

                // With no usable profile, the folder's PROFID is passed and both property lists
                // are null.
                if (Profile == "")
                {
                    arrParam.Add("PROFILEID");
                    arrValue.Add(profileId);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.Char);
                    arrSize.Add(6);

                    arrParam.Add("PROPERTYIDS");
                    arrValue.Add(DBNull.Value);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.NVarChar);
                    arrSize.Add(1000);

                    arrParam.Add("PROPERTYVALS");
                    arrValue.Add(DBNull.Value);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.NVarChar);
                    arrSize.Add(1000);
                }
                else
                {
                    ArrayList arrParamProperty = new ArrayList();
                    ArrayList arrValueProperty = new ArrayList();

                    arrParamProperty.Add("FLAG");
                    arrParamProperty.Add("PFID");
                    arrValueProperty.Add(8);
                    arrValueProperty.Add(Profile);

                    // FLAG 8 with the profile id returns that profile's properties. PROPERTYNAME
                    // is matched against the XML "Index", and PROPERTYID is the value that gets
                    // sent.
                    dtProperty = (DataTable)ExecuteStoreProcedureDV_Mobile_All(arrParamProperty, arrValueProperty, "DT");

                    try
                    {
                        //Convert Profileindexvalue to xml file
                        XDocument xd = XDocument.Parse(objNewFile.IndexValues);

                        //Convert xml to dataset
                        DataSet ds = new DataSet();
                        ds.ReadXml(xd.CreateReader());

                        //get properties and values from table/tables
                        int tableCount = ds.Tables.Count;
                        switch (tableCount)
                        {
                            case 1:
                                // Builds two parallel strings, each item ending in strProfile_Sep
                                // (sep). For Invoice (id P1) = "42" and Ref (id P2) = "A-17",
                                // Profile_data becomes P1 sep P2 sep and custom_values 42 sep A-17
                                // sep. A blank value is skipped in both strings together, so their
                                // positions stay aligned.
                                for (int i = 0; i <= ds.Tables[0].Rows.Count - 1; i++)
                                {
                                    for (int j = 0; j <= dtProperty.Rows.Count - 1; j++)
                                    {
                                        if (ds.Tables[0].Rows[i]["Index"].ToString() == dtProperty.Rows[j]["PROPERTYNAME"].ToString())
                                        {
                                            #region 1. Urgent fix--Here we have checked first if any of custom index value is coming null through API then it will ignore this step and it will not insert to SP and if it will insert to SP then SP stop's execution. 
                                            if (!String.IsNullOrEmpty(ds.Tables[0].Rows[i]["IndexValue"].ToString()))
                                            {
                                                if (Profile_data == "")
                                                    Profile_data = dtProperty.Rows[j]["PROPERTYID"] + strProfile_Sep;
                                                else
                                                    Profile_data = Profile_data + dtProperty.Rows[j]["PROPERTYID"] + strProfile_Sep;

                                                if (custom_values == "")
                                                {
                                                    custom_values = ds.Tables[0].Rows[i]["IndexValue"] + strProfile_Sep;
                                                }
                                                else
                                                {
                                                    custom_values = custom_values + ds.Tables[0].Rows[i]["IndexValue"] + strProfile_Sep;
                                                }
                                            }
                                            #endregion
                                        }
                                    }
                                }
                                break;

                            // With two tables, values come from the second table joined to the
                            // first on Index, so one selection property can add several pairs.
                            // Colour with "Red" and "Blue" adds its PROPERTYID twice and both
                            // values in the same order.
                            case 2:
                                //second table is selection type property so many values can be there for 1 property
                                for (int i = 0; i <= ds.Tables[0].Rows.Count - 1; i++)
                                {
                                    for (var j = 0; j <= dtProperty.Rows.Count - 1; j++)
                                    {
                                        if (ds.Tables[0].Rows[i]["Index"].ToString() == dtProperty.Rows[j]["PROPERTYNAME"].ToString())
                                        {
                                            var result = (from _ds in ds.Tables[0].AsEnumerable()
                                                          join _ds1 in ds.Tables[1].AsEnumerable()
                                                          on _ds.Field<string>("Index") equals _ds1.Field<string>("Index")
                                                          where _ds.Field<string>("Index") == dtProperty.Rows[j]["PROPERTYNAME"].ToString()
                                                          select new { IndexValue = _ds1.Field<string>("IndexValue") });

                                            foreach (var val in result)
                                            {
                                                if (!String.IsNullOrEmpty(val.IndexValue.ToString()))
                                                {
                                                    if (Profile_data == "")
                                                        Profile_data = dtProperty.Rows[j]["PROPERTYID"] + strProfile_Sep;
                                                    else
                                                        Profile_data = Profile_data + dtProperty.Rows[j]["PROPERTYID"] + strProfile_Sep;

                                                    if (custom_values == "")
                                                    {
                                                        custom_values = val.IndexValue + strProfile_Sep;
                                                    }
                                                    else
                                                    {
                                                        custom_values = custom_values + val.IndexValue + strProfile_Sep;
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
                        // Missing or malformed XML (XDocument.Parse throws on both) or an absent
                        // column clears both strings. The file is still created under the profile,
                        // just without property values.
                        Profile_data = "";
                        custom_values = "";
                    }

                    arrParam.Add("PROFILEID");
                    arrValue.Add(Profile);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.Char);
                    arrSize.Add(6);

                    arrParam.Add("PROPERTYIDS");
                    arrValue.Add(Profile_data == "" ? DBNull.Value : (object)Profile_data);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.NVarChar);
                    arrSize.Add(1000);

                    arrParam.Add("PROPERTYVALS");
                    arrValue.Add(custom_values == "" ? DBNull.Value : (object)custom_values);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.NVarChar);
                    // PROPERTYVALS is sized to the built string's length; that length is 0 when
                    // nothing was collected, and the value is then null.
                    arrSize.Add(custom_values.Length);
                }

                arrParam.Add("CREATEDDATE");
                arrValue.Add(DBNull.Value);
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.DateTime);
                arrSize.Add(8);

                arrParam.Add("MODIFIEDDATE");
                arrValue.Add(DBNull.Value);
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.DateTime);
                arrSize.Add(8);

                arrParam.Add("ACCESSEDDATE");
                arrValue.Add(DBNull.Value);
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.DateTime);
                arrSize.Add(8);

                // FILEID is sent empty with type 3, and after the call arrReturn[0] is read as the
                // new file's id.
                arrParam.Add("FILEID");
                arrValue.Add(DBNull.Value);
                arrType.Add(3);
                arrDbType.Add(System.Data.SqlDbType.Char);
                arrSize.Add(10);

                arrParam.Add("DOCUMENTTYPE");
                arrValue.Add("0");
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.Char);
                arrSize.Add(1);

                arrParam.Add("BASEDATE");
                arrValue.Add(DBNull.Value);
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.DateTime);
                arrSize.Add(8);

                arrParam.Add("DISPOSITIONDATE");
                arrValue.Add(DBNull.Value);
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.DateTime);
                arrSize.Add(8);

                arrParam.Add("SERIESID");
                arrValue.Add(DBNull.Value);
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.Char);
                arrSize.Add(10);

                arrParam.Add("CUSTFIELDIDS");
                arrValue.Add(DBNull.Value);
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.VarChar);
                arrSize.Add(0);

                arrParam.Add("CUSTFIElDVALUES");
                arrValue.Add(DBNull.Value);
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.NVarChar);
                arrSize.Add(0);

                arrParam.Add("HOLDTYPE");
                arrValue.Add(DBNull.Value);
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.VarChar);
                arrSize.Add(0);

                arrParam.Add("HOLDREASON");
                arrValue.Add(DBNull.Value);
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.NVarChar);
                arrSize.Add(0);

                arrParam.Add("VOLUME");
                arrValue.Add(DBNull.Value);
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.Float);
                arrSize.Add(0);

                arrParam.Add("FLAGID");
                arrValue.Add(DBNull.Value);
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.Int);
                arrSize.Add(0);

                arrParam.Add("WFID");
                arrValue.Add(DBNull.Value);
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.Char);
                arrSize.Add(10);

                // A new DB object with its own open connection replaces the one used for the
                // checks above, and NEWFILE runs on it.
                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();

                arrParam.Add("HASHCODEB");
                byte[] hashcode;
                string extension;
                // Files with an .MSG or .EML extension (compared uppercased) are hashed over the
                // message id that GetMsgId extracts, so their hash follows that id rather than the
                // raw bytes. Every other file is hashed over its full content.
                extension = Path.GetExtension((Path.GetExtension(objNewFile.Name.Trim()))).ToUpper();
                if (extension == ".MSG" || extension == ".EML")
                {
                    string msgid = EvlaVia.Common.GetMsgId(bytContent, extension);
                    hashcode = GalbeRio.ModMain.GetHash(ref msgid);
                }
                else
                    hashcode = GalbeRio.ModMain.GetHash(ref bytContent);

                arrValue.Add(hashcode);
                arrType.Add(1);
                arrDbType.Add(System.Data.SqlDbType.Binary);
                arrSize.Add(8);

                DB.storeProcedureNonQuery("NEWFILE", arrParam, arrValue, arrType, ref arrReturn, arrDbType, arrSize);

                // value1 is the new file's id from the FILEID slot, and it identifies the file in
                // the flag update below.
                string value1 = null;
                value1 = arrReturn[0].ToString();

                arrParam.Clear();
                arrValue.Clear();
                arrType.Clear();
                arrReturn.Clear();
                arrDbType.Clear();
                arrSize.Clear();

                //Update Get Flag Name
                arrParam = new ArrayList();
                arrValue = new ArrayList();

                arrParam.Add("FLAG");
                arrParam.Add("FFID");
                arrParam.Add("FLGNAME");
                arrParam.Add("UID");

                // FLAG 1 applies FlagName to the new file, or passes null when FlagName is empty,
                // under the caller's user id.
                arrValue.Add(1);
                arrValue.Add(value1);
                arrValue.Add(string.IsNullOrEmpty(objNewFile.FlagName) ? DBNull.Value : (object)objNewFile.FlagName);

                //Updating Flag Deatails by User Id
                if (LD == null)
                    arrValue.Add("UR0001");
                else
                    arrValue.Add(LD.UserId);

                ExecuteStoreProcedurePostMethod(arrParam, arrValue, null, null, null);

                // The staged upload is removed only after the insert and the flag update succeed.
                // An exception before this point leaves the file in the Upload folder.
                if (File.Exists(path))
                {
                    File.Delete(path);
                }

                arrResponse = new ArrayList();
                arrResponse.Add("0");
                arrResponse.Add(common_success_msg);
                objUpload.Result = getAllResponse(arrResponse);
                return objUpload;
            }
            catch (Exception ex)
            {
                // Errors from any step, including SQL errors raised by NEWFILE, return "1" with
                // common_exception_msg and the exception message.
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objUpload.Result = getAllResponse(arrResponse);
                return objUpload;
            }
            finally
            {
                // Runs on every exit, including the early validation returns. The "Format" query
                // parameter chooses the response format through getReturnResponse.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
        #endregion
    }
}
