/*
 * Sends a file to the browser as an attachment in one of three modes, chosen by the FLID request
 * value. FLID "-1" and "-2" send a file that already exists on disk: its path comes from EVENT or
 * FILENAME, with ♠ mapped back to & or \, and it is accepted only if it resolves inside the Temp
 * folder. Any other FLID is a stored file ID: EVENT picks the right to check, FileDetails reads
 * the bytes from the database, and the bytes are written to a new GUID folder under Temp. That
 * copy is then transmitted, audited and deleted. The MyHeaderForName header carries the file name
 * on success and "#Error#" when a right check refuses the request.
 */
using System;
using System.IO;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using DBOperation;
using System.Web.UI.WebControls;
namespace EvlaVia
{
    public partial class DownloadFile : Page
    {
        protected HtmlForm form1;
        /// <summary>
        /// Created, closed and disposed within each FileDetails call and used nowhere else.
        /// </summary>
        private clsSQLDBOperation DB = null;
        /// <summary>
        /// The culture setup here matches the preview page: both cultures come from the LNCulture
        /// app setting, with user overrides ignored.
        /// </summary>
        protected override void InitializeCulture()
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        /// <summary>
        /// Event to load properites
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                #region  Filename Download 
                // A missing FLID parameter makes Trim throw on null, and the outer catch reports
                // the error.
                if (Request["FLID"].Trim() == "-1") //FILELINKID
                {
                    string FILENAME = Request["EVENT"];
                    // EVENT carries the full path of the file to send, and every ♠ in it is turned
                    // back into &.
                    FILENAME = FILENAME.Replace("♠", "&");
                    // The file must lie under the application's Temp folder, or the request only
                    // gets a "file not exist" message and nothing is read.
                    if (!IsInTempFolder(FILENAME))
                    {
                        Response.Write(Resources.Resource.FileNotExist);
                        return;
                    }
                    FileInfo DLFile = new FileInfo(FILENAME);
                    Response.Clear();
                    Response.ClearContent();
                    Response.ClearHeaders();
                    // With buffering off, TransmitFile can send the file without holding it all in
                    // the response buffer.
                    Response.BufferOutput = false;
                    // EndsWith with ignoreCase false is case-sensitive, so "backup.zip" gets
                    // application/zip while "BACKUP.ZIP" goes through Common.GetMimeType.
                    if (FILENAME.EndsWith("zip", false, Common.getculture()))
                    {
                        Response.ContentType = "application/zip";
                    }
                    else
                    {
                        Response.ContentType = Common.GetMimeType(Path.GetFileName(FILENAME));
                    }
                    // The name is URL-encoded for the header, and UrlEncode turns spaces into +
                    // signs, which the final Replace puts back. For example, "Q1 report.pdf"
                    // becomes "Q1+report.pdf" and then "Q1 report.pdf". A real + is encoded as
                    // %2B, so it is not affected.
                    Response.AddHeader("content-disposition", String.Format("attachment;filename=\"{0}\"", HttpUtility.UrlEncode(Path.GetFileName(FILENAME).Replace("#", "%23")), System.Text.Encoding.GetEncoding("ISO-8859-1")).ToString().Replace('+', ' '));
                    Response.AddHeader("Content-Length", DLFile.Length.ToString());
                    Response.AddHeader("MyHeaderForName", Path.GetFileName(FILENAME));
                    // TransmitFile writes the file and SuppressContent stops the page markup from
                    // following it. CompleteRequest skips the remaining pipeline events but does
                    // not stop this method, so the cleanup below still runs.
                    Response.TransmitFile(FILENAME);
                    Response.SuppressContent = true;
                    HttpContext.Current.ApplicationInstance.CompleteRequest();
                    //Delete the created file from the Temp folder
                    if (File.Exists(FILENAME))
                    {
                        // The temporary file is removed once it has been handed to the response.
                        File.Delete(FILENAME);
                    }
                    // The Temp folder itself is kept and only a subfolder is removed.
                    // Directory.Delete without recursion throws on a folder that still holds
                    // files, and the outer catch reports that.
                    if (!Path.GetDirectoryName(FILENAME).ToUpper(Common.getculture()).EndsWith("\\TEMP"))
                    {
                        if (Directory.Exists(Path.GetDirectoryName(FILENAME)))
                        {
                            Directory.Delete(Path.GetDirectoryName(FILENAME));
                        }
                    }
                }
                else if (Request["FLID"].Trim() == "-2")
                {
                    // In this mode FILENAME carries the path, with each ♠ standing for a
                    // backslash. It passes through the same Temp-folder check as the "-1" mode.
                    string FILENAME = Request["FILENAME"].ToString().Replace("♠", "\\");
                    if (!IsInTempFolder(FILENAME))
                    {
                        Response.Write(Resources.Resource.FileNotExist);
                        return;
                    }
                    FileInfo DLFile = new FileInfo(FILENAME);
                    Response.Clear();
                    Response.ClearContent();
                    Response.ClearHeaders();
                    Response.BufferOutput = false;
                    Response.AddHeader("content-disposition", String.Format("attachment;filename=\"{0}\"", HttpUtility.UrlEncode(Path.GetFileName(FILENAME).ToString().Replace("#", "%23")), System.Text.Encoding.GetEncoding("ISO-8859-1")).ToString().Replace('+', ' '));
                    // An empty Charset leaves no charset suffix on Content-Type. This mode always
                    // takes the type from GetMimeType, with no zip special case.
                    Response.Charset = "";
                    Response.ContentType = Common.GetMimeType(Path.GetFileName(FILENAME).ToString());
                    Response.AddHeader("Content-Length", DLFile.Length.ToString());
                    Response.AddHeader("MyHeaderForName", Path.GetFileName(FILENAME));
                    Response.TransmitFile(FILENAME);
                    // Flush pushes the headers and any buffered output to the client before
                    // content is suppressed and the request is completed.
                    Response.Flush();
                    Response.SuppressContent = true;
                    HttpContext.Current.ApplicationInstance.CompleteRequest();
                    //Delete the created file from the Temp folder
                    if (File.Exists(FILENAME))
                    {
                        File.Delete(FILENAME);
                    }
                    // Same cleanup rule as the "-1" mode: a GUID or other subfolder is deleted,
                    // but a folder whose path ends in \TEMP is kept.
                    if (!Path.GetDirectoryName(FILENAME).ToUpper(Common.getculture()).EndsWith("\\TEMP"))
                    {
                        if (Directory.Exists(Path.GetDirectoryName(FILENAME)))
                        {
                            Directory.Delete(Path.GetDirectoryName(FILENAME));
                        }
                    }
                }
                #endregion
                else
                {
                    // EVENT codes: 1 edit, 2 preview, 3 download, 4 print and 0 eForm attachment.
                    // Any other value is refused with message A49 and the #Error# header.
                    string Event = Request["EVENT"].Trim();
                    #region  Right checking
                    switch (Event)
                    {
                        //EDIT
                        case "1":
                            // Editing needs the file to exist and also the CREATEVERSION right, so
                            // read access alone is not enough to check out.
                            if (Common.IsFileFolderExist(Request["FLID"].Trim()) == false)
                            {
                                Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A156);
                                Response.AddHeader("MyHeaderForName", "#Error#");
                                return;
                            }
                            //Same document root folder no version then you need another right for the latest version
                            if (Common.FileFolderRight(Request["FLID"].Trim(), RIGHT.CREATEVERSION) == false)
                            {
                                Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A49);
                                Response.AddHeader("MyHeaderForName", "#Error#");
                                return;
                            }
                            break;
                        //PREVIEW
                        case "2":
                            if (Common.FileFolderRight(Request["FLID"].Trim(), RIGHT.PREVIEW) == false)
                            {
                                Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A49);
                                Response.AddHeader("MyHeaderForName", "#Error#");
                                return;
                            }
                            break;
                        //DOWNLOAD
                        case "3":
                            // Download and print both need only the READ right.
                            if (Common.FileFolderRight(Request["FLID"].Trim(), RIGHT.READ) == false)
                            {
                                Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A49);
                                Response.AddHeader("MyHeaderForName", "#Error#");
                                return;
                            }
                            break;
                        //eForm attachment
                        case "0":
                            // An eForm request may not name an ID starting with "FL". Such IDs are
                            // container files, and FileDetails reads the eForm table only for
                            // other IDs.
                            if (Request["FLID"].Trim().StartsWith("FL"))
                            {
                                Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A49);
                                Response.AddHeader("MyHeaderForName", "#Error#");
                                return;
                            }
                            break;
                        //PRINT
                        case "4":
                            if (Common.FileFolderRight(Request["FLID"].Trim(), RIGHT.READ) == false)
                            {
                                Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A49);
                                Response.AddHeader("MyHeaderForName", "#Error#");
                                return;
                            }
                            break;
                        default:
                            Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A49);
                            Response.AddHeader("MyHeaderForName", "#Error#");
                            return;
                    }
                    #endregion

                    // FileDetails returns null after it has already reported an error. An empty
                    // table means no matching row and gets the "file not exist" message instead.
                    using (System.Data.DataTable dt = FileDetails(Request["FLID"].Trim(), Request["EVENT"].Trim()))
                    {
                        if (dt == null)
                        {
                            return;
                        }

                        if (dt.Rows.Count > 0)
                        {
                            Response.Clear();
                            Response.ClearContent();
                            Response.ClearHeaders();
                            Response.BufferOutput = false;
                            // The header name comes from the row, so it already carries any
                            // "-ID-vN" suffix that FileDetails added.
                            Response.AddHeader("content-disposition", String.Format("attachment;filename=\"{0}\"", HttpUtility.UrlEncode(dt.Rows[0]["FILENAME"].ToString().Replace("#", "%23")), System.Text.Encoding.GetEncoding("ISO-8859-1")).ToString().Replace('+', ' '));
                            Response.Charset = "";
                            if (dt.Rows[0]["FILENAME"].ToString().EndsWith("zip", false, Common.getculture()))
                            {
                                Response.ContentType = "application/zip";
                            }
                            else
                            {
                                Response.ContentType = Common.GetMimeType(dt.Rows[0]["FILENAME"].ToString());
                            }

                            // The DOCUMENT column must hold a byte array; a DBNull value makes the
                            // cast throw, which the outer catch reports.
                            byte[] bytes = (byte[])dt.Rows[0]["DOCUMENT"];
                            Response.AddHeader("Content-Length", bytes.Length.ToString());
                            // A fresh GUID folder per request lets two downloads of the same file
                            // name write different paths under Temp.
                            string path = Guid.NewGuid().ToString() + "/";
                            System.IO.Directory.CreateDirectory(Server.MapPath("Temp/" + path));
                            string strPath = Server.MapPath("Temp/" + path + dt.Rows[0]["FILENAME"].ToString());
                            // FileMode.Create makes a new file or truncates an existing one before
                            // the bytes are written.
                            using (FileStream objFileStream = new FileStream(strPath, FileMode.Create))
                            {
                                objFileStream.Seek(0, SeekOrigin.Begin);
                                objFileStream.Write(bytes, 0, bytes.Length);
                                objFileStream.Close();
                                objFileStream.Dispose();
                            }
                            // Drops this method's reference to the byte array once it is on disk;
                            // the response streams from the file from here on.
                            bytes = null;
                            Response.AddHeader("MyHeaderForName", dt.Rows[0]["FILENAME"].ToString());
                            Response.TransmitFile(strPath);
                            Response.Flush();
                            Response.SuppressContent = true;
                            HttpContext.Current.ApplicationInstance.CompleteRequest();

                            // Re-reads the same EVENT value that passed the right check, so the
                            // audit matches the operation that was allowed.
                            Event = Request["EVENT"].Trim();
                            #region  Auditing and Recent documents updatation
                            // Edit is logged as CheckedOut, while preview, download and print are
                            // logged as Viewed. The recent-documents list is updated for edit,
                            // preview and download only, and eForm attachments are neither audited
                            // nor recorded.
                            switch (Event)
                            {
                                //EDIT
                                case "1":
                                    Common.AddEvent(Request["FLID"].Trim(), AuditEvent.CheckedOut, "", AuditAccess.Access, 2);
                                    Common.UpdateRecentAccessed(Request["FLID"].Trim());
                                    break;
                                //PREVIEW
                                case "2":
                                    Common.AddEvent(Request["FLID"].Trim(), AuditEvent.Viewed, "", AuditAccess.Access, 2);
                                    Common.UpdateRecentAccessed(Request["FLID"].Trim());
                                    break;
                                //DOWNLOAD
                                case "3":
                                    Common.AddEvent(Request["FLID"].Trim(), AuditEvent.Viewed, "", AuditAccess.Access, 2);
                                    Common.UpdateRecentAccessed(Request["FLID"].Trim());
                                    break;
                                //PRINT
                                case "4":
                                    Common.AddEvent(Request["FLID"].Trim(), AuditEvent.Viewed, "", AuditAccess.Access, 2);
                                    break;
                                //eForm attachment
                                case "0":
                                    break;
                            }
                            #endregion

                            // Removes the temporary copy written above, after the audit calls.
                            if (File.Exists(strPath))
                            {
                                File.Delete(strPath);
                            }

                            // This strPath always sits in a GUID subfolder, so its folder name
                            // never ends in \TEMP and the now-empty GUID folder is deleted.
                            if (!Path.GetDirectoryName(strPath).ToUpper(Common.getculture()).EndsWith("\\TEMP"))
                            {
                                if (Directory.Exists(Path.GetDirectoryName(strPath)))
                                {
                                    Directory.Delete(Path.GetDirectoryName(strPath));
                                }

                            }
                        }
                        else
                        {
                            Response.Write(Resources.Resource.FileNotExist);
                        }
                    }
                }
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
            }
        }

        /// <summary>
        /// Checks that the given file lies inside the application's Temp folder
        /// </summary>
        /// <param name="fileName"></param>
        private bool IsInTempFolder(string fileName)
        {
            // A null or empty name is never treated as inside Temp.
            if (string.IsNullOrEmpty(fileName))
            {
                return false;
            }
            // A trailing separator is added so that a sibling folder such as "...\Temp2\x" does
            // not count as inside "...\Temp".
            string baseDir = Path.GetFullPath(Server.MapPath("Temp")).TrimEnd('\\', '/') + Path.DirectorySeparatorChar;
            // GetFullPath resolves relative segments such as "..", and resolves a relative name
            // against the process's current directory. "...\Temp\..\other.txt" therefore becomes a
            // path outside Temp and fails the check.
            string fullPath = Path.GetFullPath(fileName);
            // The comparison ignores case, so "...\TEMP\a.zip" and "...\temp\a.zip" both pass.
            return fullPath.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase);
        }

        #region  FileDetails

        /// <summary>
        /// Method to return the datatable
        /// </summary>
        /// <param name="FileID"></param>
        /// <param name="Operation"></param>
        protected System.Data.DataTable FileDetails(string FileID, string Operation)
        {
            // Opens its own connection for each call; the finally block closes and disposes it on
            // every return path.
            try
            {
                DB = new clsSQLDBOperation(Common.GetConnStr());
                DB.OpenConnection();
                // The FILENAMEWITHVER setting must convert to a Boolean. A value that cannot be
                // converted throws, and the method then reports the error and returns null.
                bool DwFileNmWVer = Convert.ToBoolean(DB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='FILENAMEWITHVER'", false));  //For File Name with Version
                System.Data.DataTable dt;

                // "FL" IDs are container files. A 15-character ID names one row in FILEVERSION,
                // whose CONTAINER parent is identified by its first ten characters. Any other FL
                // ID reads the current, non-deleted CONTAINER row.
                if (FileID.ToString().StartsWith("FL"))
                {
                    if (FileID.Length == 15)
                    {
                        dt = DB.cmdDataTable("SELECT F.DOCUMENT , F.SAVEASEXTNAME FILENAME,F.VERSION VERSIONS FROM FILEVERSION F, CONTAINER C WHERE SUBSTRING(F.FILEID,1,10)=C.FILEID AND F.FILEID='" + FileID.Substring(0, 15).Replace("'", "''") + "'");
                    }
                    else
                    {
                        // The inner CASE follows a link: a row whose LINKTO is null or blank
                        // resolves to its own ID, and otherwise to LINKTO. The document and
                        // version come from the target row.
                        dt = DB.cmdDataTable("SELECT FILENAME,DOCUMENT,VERSIONS FROM CONTAINER WHERE FILEDELETEFLAG='N' AND FILEID = " +
                            "(SELECT CASE WHEN LINKTO IS NULL THEN '" + FileID.Replace("'", "''") + "' WHEN RTRIM(LTRIM(LINKTO)) = '' THEN " +
                            " '" + FileID.Replace("'", "''") + "'   WHEN LINKTO IS NOT NULL THEN LINKTO END FROM CONTAINER WHERE FILEID='" + FileID.Replace("'", "''") + "')");  

                    }
                    //File Name with Version
                    if (DwFileNmWVer == true)
                    {
                        //while Operation <> 1, for one-click checkin with FileName and Version
                        if (Operation != "1")
                        {
                            // With FILENAMEWITHVER on, every operation except edit gets a name of
                            // the form name-ID-vVersion.ext, where ID is the requested FileID and
                            // a blank version counts as 1. For example, "plan.docx" at version 3
                            // becomes "plan-<FileID>-v3.docx".
                            string VersionNo;
                            for (short i = 0; i <= dt.Rows.Count - 1; i++)
                            {
                                VersionNo = dt.Rows[i]["VERSIONS"].ToString();
                                VersionNo = VersionNo == "" ? "1" : VersionNo;
                                dt.Rows[i]["FILENAME"] = Path.GetFileNameWithoutExtension(dt.Rows[i]["FILENAME"].ToString()) + "-" + FileID + "-v" + VersionNo + Path.GetExtension(dt.Rows[i]["FILENAME"].ToString());
                            }
                        }
                    }
                }
                else
                {
                    // Any ID not starting with "FL" is an eForm instance. The file is matched by
                    // that instance ID and by the FILENAME request value, and its FILECONTENT is
                    // returned as DOCUMENT so the caller handles both sources alike.
                    dt = DB.cmdDataTable("SELECT FILENAME,FILECONTENT AS DOCUMENT FROM WEBEFORM_UPLOADEDFILES WHERE EFORMINSTANCEID = '" + FileID.Replace("'", "''") + "' AND FILENAME ='" +
                                        Request["FILENAME"].Trim().Replace("'", "''") + "'");
                }
                return dt;
            }
            catch (Exception Ex)
            {
                // Returns null after reporting the error, and Page_Load then returns without
                // writing a file.
                Common.Error_Display(Ex);
                return null;
            }
            finally
            {
                DB.closeConnection();
                DB.Dispose();
            }
        }
        #endregion
    }
}
