/*
 * Checks documents and folders out of a SQL Server store and back in for a web app, keeping the
 * CONTAINER and FOLDERSTRUCTURE rows, a working copy under the site's Upload folder and the
 * session's cached grid table in step. IDs that start with "FL" are files and IDs that start with
 * "FD" are folders. Folder requests go through GetFolderFile, which walks the folder's files (and,
 * optionally, its subfolders), calls CheckOut, UndoCheckout or CheckIn for each file, then sets
 * the folder's own flag. CheckOut writes the stored bytes to Upload, and CheckIn reads them back
 * or converts them to PDF, hands them to the CHECKIN_FILEFOLDER procedure and deletes the copy, so
 * a file is expected to be checked out under the same name before it is checked in. CheckOut,
 * CheckIn, UndoCheckout, TempDownload, IsSignRequest and IsCheckoutByMe report errors through
 * Common.Error_Display and return false, while IsCheckOut, IsRoute, UpdateModifyDate, Addversion4
 * and GetFolderFile rethrow.
 */
using System;
using System.Linq;
using DevExpress;
using DevExpress.Web;
using DevExpress.XtraRichEdit;
using System.IO;
using System.Web;
using System.Web.UI.WebControls;
using DevExpress.Office.Utils;
using System.Web.UI;
using DevExpress.Web.Office;
using System.Web.UI.HtmlControls;
using System.Data;
using DevExpress.XtraPrinting;
using System.Management;
using DevExpress.Pdf;
using System.Net.Mail;
using System.Windows.Forms;
using System.Collections;
using GdPicture10;
namespace EvlaVia
{
    /// <summary>
    /// Holds no open connection between calls: every method builds its own clsSQLDBOperation from
    /// Common.GetConnStr() and disposes it before returning, so calls do not depend on one
    /// another's connection state.
    /// </summary>
    public class ClsCheckInOut : IDisposable
    {
        /// <summary>
        /// Fixed en-US culture used when lower-casing file extensions for the ".lnk" test, so the
        /// result does not change with the server's current culture.
        /// </summary>
        public System.Globalization.CultureInfo cl = new System.Globalization.CultureInfo("en-US", true);
        /// <summary>
        /// Picks how CheckIn stores new content: KeepOriginal (0) sends only the uploaded bytes,
        /// while PDF (implicitly 1) also converts them and sends the PDF as SAVEASDOCUMENT, with
        /// its own thumbnail and page count.
        /// </summary>
        public enum VersionSaveAs
        {
            KeepOriginal = 0,
            PDF
        }
        #region "IDisposable Support"
        /// <summary>
        /// Set by the first Dispose call so that repeated calls skip the collection.
        /// </summary>
        private bool disposedValue; // To detect redundant calls
        // IDisposable
        protected virtual void Dispose(bool disposing)
        {
            if (!this.disposedValue)
            {
                // The class holds no handles of its own, so disposing only forces a full garbage
                // collection and blocks the calling thread until pending finalizers have run.
                if (disposing)
                {
                    GC.Collect();
                    GC.WaitForPendingFinalizers();
                }
            }
            this.disposedValue = true;
        }
        #region " IDisposable Support "
        // This code added by Visual Basic to correctly implement the disposable pattern.
        public void Dispose()
        {
            // Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(true);
            GC.SuppressFinalize(this);
        }
        #endregion

        #endregion

        #region " Function "

        /// <summary>
        /// Doubles each single quote so a value can sit inside a quoted SQL literal: O'Neil becomes
        /// O''Neil. A null value stays null, and string concatenation then inserts it as an empty
        /// string.
        /// </summary>
        private static string SqlEscape(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }

        /// <summary>
        /// Resolves fileName against folder and returns the absolute path, throwing
        /// UnauthorizedAccessException when the result falls outside that folder. Every read, write
        /// and delete of an Upload copy in this class goes through it.
        /// </summary>
        private static string PathInFolder(string folder, string fileName)
        {
            // The trailing separator makes the prefix test below match whole directory names.
            // Without it, "C:\Up" would also accept paths in "C:\Upload2".
            string basePath = Path.GetFullPath(folder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar;
            string fullPath = Path.GetFullPath(Path.Combine(basePath, fileName));
            // With folder "C:\Up", the name "..\x.txt" resolves to "C:\x.txt" and is rejected,
            // while "a\x.txt" resolves to "C:\Up\a\x.txt" and passes. A rooted fileName replaces
            // the base in Path.Combine and is rejected unless it already lies inside the folder.
            if (!fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase))
            {
                throw new UnauthorizedAccessException("File name does not resolve to a location inside the folder.");
            }
            return fullPath;
        }

        /// <summary>
        /// Writes one stored file's bytes into DownloadPath under FileFolderName without changing
        /// any check-out state. It returns false after reporting the error if any step throws. An
        /// ID that does not start with "FL" writes nothing and still returns true.
        /// </summary>
        public bool TempDownload(string FileFolderID, string FileFolderName, string UserID, string DownloadPath)
        {
            DBOperation.clsSQLDBOperation objDBOperation = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
                    // An ID shorter than two characters makes Substring throw, which the catch
                    // turns into a false result.
                    if (FileFolderID.Substring(0, 2) == "FL")
                    {
                        objDBOperation.OpenConnection();
                        byte[] Document;
                        if (FileFolderName.Contains("."))
                        {
                            // A ".lnk" entry holds no content of its own, so the bytes come from
                            // the row named by its LINKTO column.
                            if (FileFolderName.Substring(FileFolderName.LastIndexOf(".")).ToLower(cl) == ".lnk")
                                Document = (byte[])objDBOperation.cmdExecuteScalar("SELECT DOCUMENT FROM CONTAINER WHERE FILEID= (SELECT LINKTO FROM CONTAINER WHERE FILEID='" + SqlEscape(FileFolderID) + "')", false);
                            else
                            {
                                // IDs shorter than 15 characters are read from CONTAINER, and
                                // longer IDs from FILEVERSION, so a 15-character version ID
                                // returns that version's bytes rather than the current document.
                                if (FileFolderID.Length < 15)
                                    Document = (byte[])objDBOperation.cmdExecuteScalar("SELECT DOCUMENT FROM CONTAINER WHERE FILEID='" + SqlEscape(FileFolderID) + "'", false);
                                else
                                    Document = (byte[])objDBOperation.cmdExecuteScalar("SELECT DOCUMENT FROM FILEVERSION WHERE FILEID='" + SqlEscape(FileFolderID) + "'", false);
                            }
                        }
                        else
                        {
                            if (FileFolderID.Length < 15)
                                Document = (byte[])objDBOperation.cmdExecuteScalar("SELECT DOCUMENT FROM CONTAINER WHERE FILEID='" + SqlEscape(FileFolderID) + "'", false);
                            else
                                Document = (byte[])objDBOperation.cmdExecuteScalar("SELECT DOCUMENT FROM FILEVERSION WHERE FILEID='" + SqlEscape(FileFolderID) + "'", false);
                        }
                        // The target folder is created on demand. FileMode.Create then replaces
                        // any file that already has the same name.
                        if (!Directory.Exists(DownloadPath)) { Directory.CreateDirectory(DownloadPath); }
                        // A null DOCUMENT value makes Document.Length throw here, so the method
                        // reports the error and returns false.
                        using (FileStream stream = new FileStream(PathInFolder(DownloadPath, FileFolderName), FileMode.Create, FileAccess.Write))
                        {
                            stream.Write(Document, 0, Document.Length);
                            stream.Close();
                        }
                        objDBOperation.closeConnection();
                    }
                return true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex); return false;
            }
            finally
            {
                objDBOperation.Dispose();
            }
        }
        /// <summary>
        /// Marks a file as checked out by UserID and copies its bytes to the Upload folder, or
        /// hands an "FD" folder to GetFolderFile. It returns false when the file is already checked
        /// out, when DOCUMENTTYPE is "1" or "2", or when any step throws. IDs with other prefixes
        /// do nothing and return true.
        /// </summary>
        public bool CheckOut(string FileFolderID, string FileFolderName, bool blnSubFolder, string UserID, bool StaticLoc = true, bool IsfromAPi = false)
        {
            byte[] Document;
            DBOperation.clsSQLDBOperation objDBOperation = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
                // StaticLoc is reassigned to true, so the Upload copy is written whatever the
                // caller passes.
                StaticLoc=true;
                if (FileFolderID.Substring(0, 2) == "FL")
                {
                    #region checkout for files
                    // Checking the flag first keeps a second user from taking over a file that is
                    // already checked out. IsCheckOut rethrows its errors, and the catch below
                    // reports them.
                    if (!IsCheckOut(FileFolderID))
                    {
                        objDBOperation.OpenConnection();
                        // These two document types are refused before any row is updated, so their
                        // flags are never set by this method.
                        string DocType = objDBOperation.cmdExecuteScalar("SELECT DOCUMENTTYPE FROM CONTAINER WHERE FILEID='" + SqlEscape(FileFolderID) + "'", false).ToString();
                        if (DocType == "1" || DocType == "2")
                        {
                            return false;
                        }
                        if (FileFolderName.Contains("."))
                        {
                            if (FileFolderName.Substring(FileFolderName.LastIndexOf(".")).ToLower(cl) == ".lnk")
                            {
                                // For a link, the update flags the link itself, every row sharing
                                // its LINKTO target, and the target row, so all entries for the
                                // same content appear checked out together.
                                objDBOperation.cmdExecuteNonQuery("UPDATE CONTAINER SET CHECKOUTFLG=1, CHECKOUTBY ='" + SqlEscape(UserID) + "' WHERE FILEID ='" + SqlEscape(FileFolderID) + "' OR  LINKTO = (SELECT LINKTO FROM CONTAINER WHERE FILEID='" + SqlEscape(FileFolderID) + "') OR  FILEID= (SELECT LINKTO FROM CONTAINER WHERE FILEID='" + SqlEscape(FileFolderID) + "')");
                                Document = (byte[])objDBOperation.cmdExecuteScalar("SELECT DOCUMENT FROM CONTAINER WHERE FILEID= (SELECT LINKTO FROM CONTAINER WHERE FILEID='" + SqlEscape(FileFolderID) + "')", false);
                            }
                            else
                            {
                                // For a plain file, the update flags the file and any link rows
                                // whose LINKTO points at it.
                                objDBOperation.cmdExecuteNonQuery("UPDATE CONTAINER SET CHECKOUTFLG=1, CHECKOUTBY ='" + SqlEscape(UserID) + "' WHERE FILEID ='" + SqlEscape(FileFolderID) + "' OR LINKTO ='" + SqlEscape(FileFolderID) + "'");
                                Document = (byte[])objDBOperation.cmdExecuteScalar("SELECT DOCUMENT FROM CONTAINER WHERE FILEID='" + SqlEscape(FileFolderID) + "'", false);
                            }
                        }
                        else
                        {
                            // Names without a dot are treated the same way as ordinary files.
                            objDBOperation.cmdExecuteNonQuery("UPDATE CONTAINER SET CHECKOUTFLG=1, CHECKOUTBY ='" + SqlEscape(UserID) + "' WHERE FILEID ='" + SqlEscape(FileFolderID) + "' OR LINKTO ='" + SqlEscape(FileFolderID) + "'");
                            Document = (byte[])objDBOperation.cmdExecuteScalar("SELECT DOCUMENT FROM CONTAINER WHERE FILEID='" + SqlEscape(FileFolderID) + "'", false);
                        }
                        // The UPDATE has already run at this point, and no step here reverses it
                        // if the read or the file write below throws.
                        if (StaticLoc)
                        {
                            // The copy is stored under FileFolderName, which is the name CheckIn
                            // later reads from and deletes.
                            using (FileStream stream = new FileStream(PathInFolder(System.Web.HttpContext.Current.Server.MapPath(System.Web.HttpContext.Current.Request.ApplicationPath + "/Upload"), FileFolderName), FileMode.Create, FileAccess.Write))
                            {
                                stream.Write(Document, 0, Document.Length);
                                stream.Close();
                            }
                        }
                        objDBOperation.closeConnection();
                        //IsfromAPi is for call from api
                        if (!IsfromAPi && System.Web.HttpContext.Current.Session["GridData"] != null)
                        {
                            DataRow[] gridRows = null;

                            // Looks up the cached grid row whose ID column equals the file ID, so
                            // the grid shows the new state without reloading from the database.
                            gridRows = (System.Web.HttpContext.Current.Session["GridData"] as System.Data.DataTable).Select("[" + (System.Web.HttpContext.Current.Session["GridData"] as System.Data.DataTable).Columns["ID"].ToString() + "] = '" + FileFolderID + "'");
                            if (gridRows.Length != 0)
                            {
                                // CHECK OUT receives the caller's UserID, while OUT BY shows the
                                // logged-in user's name from clsAppSetting.
                                gridRows[0]["CHECK OUT"] = UserID;
                                gridRows[0]["OUT BY"] = clsAppSetting.ApplicationSetting.UserName;
                                //Checking XICON values
                                string[] ico = gridRows[0]["XICON"].ToString().Split(new string[] { "♠" }, StringSplitOptions.None);
                                // XICON holds at least four fields separated by "♠". Only the
                                // first field is replaced, with "1"; fields beyond the fourth are
                                // dropped, and a value with fewer than four fields throws and
                                // makes the method return false.
                                gridRows[0]["XICON"] = "1♠" + ico[1] + "♠" + ico[2] + "♠" + ico[3];
                            }
                        }
                    }
                    else
                    {
                        return false;
                    }
                    #endregion
                }
                else if (FileFolderID.Substring(0, 2) == "FD")
                {
                    // GetFolderFile with mode 0 checks out every file in the folder that is not
                    // already checked out, and the method then returns true.
                    GetFolderFile(FileFolderID, 0, blnSubFolder, UserID);
                }
                return true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
            finally
            {
                objDBOperation.Dispose();
            }
        }

 /// <summary>
 /// Stores a checked-out file's new content through the CHECKIN_FILEFOLDER procedure, then clears
 /// the working copy and updates the cached grid. For an "FD" folder it runs GetFolderFile in mode
 /// 2, which calls this method for each checked-out file using the folder-level notes and options.
 /// It returns false after reporting any error.
 /// </summary>
 public  bool CheckIn(string FileFolderID, string FileFolderName, string FileSize, int FilePageCount, string VersionNotes, bool blnSubFolder, bool blnCreateVersion, bool blnKeepCheckoutFile, string UserID, string Notes, string SectionID, int FlagID, string WFID, bool NotifyOwner, bool NotifyUser, string NotifyUserList, bool blnEditInMelranex, string OriginalFilename, VersionSaveAs SaveAs)
        {
            // The six lists are parallel: each procedure parameter appends exactly one entry to
            // the name, value, type, size and direction lists, so the entries at one index
            // describe one parameter. Every block below must add to all five lists, or the later
            // parameters shift out of line. ParameterOut receives output values.
            var ParameterName = new System.Collections.ArrayList();
            var ParameterValue = new System.Collections.ArrayList();
            var ParameterType = new System.Collections.ArrayList();
            var ParameterSize = new System.Collections.ArrayList();
            var ParameterDirec = new System.Collections.ArrayList();
            var ParameterOut = new System.Collections.ArrayList();
            DBOperation.clsSQLDBOperation objDBOperation = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
                if (FileFolderID.Substring(0, 2) == "FD")
                {
                    #region "Check in for Folder"
                    GetFolderFile(FileFolderID, 2, blnSubFolder, UserID, FileFolderName, FileSize, FilePageCount, VersionNotes, blnCreateVersion, blnKeepCheckoutFile, Notes, SectionID, FlagID, WFID, NotifyOwner, NotifyUser, NotifyUserList);
                    #endregion
                }
                else if (FileFolderID.Substring(0, 2) == "FL")
                {
                    Byte[] src_document = null;

                    #region "Check in for File"
                    objDBOperation.OpenConnection();
                    // A file with a pending sign request skips the whole check-in and the method
                    // still returns true, with nothing stored and no grid change.
                    if (IsSignRequest(FileFolderID) == false)
                    {
                        ParameterName.Add("FFID");
                        ParameterValue.Add(FileFolderID);
                        ParameterType.Add(SqlDbType.Char);
                        ParameterSize.Add(10);
                        ParameterDirec.Add(1);

                        ParameterName.Add("FSIZE");
                        ParameterValue.Add(FileSize);
                        ParameterType.Add(SqlDbType.Float);
                        ParameterSize.Add(8);
                        ParameterDirec.Add(1);

                        ParameterName.Add("UID");
                        ParameterValue.Add(UserID);
                        ParameterType.Add(SqlDbType.Char);
                        ParameterSize.Add(6);
                        ParameterDirec.Add(1);

                        ParameterName.Add("VERNOTE");
                        ParameterValue.Add(VersionNotes);
                        ParameterType.Add(SqlDbType.NVarChar);
                        ParameterSize.Add(255);
                        ParameterDirec.Add(1);

                        ParameterName.Add("CHECKOUTFLG");
                        // A true value keeps the file checked out after the new content is saved.
                        // It also decides below whether the CHECKOUTFILELIST row is deleted.
                        ParameterValue.Add(blnKeepCheckoutFile);
                        ParameterType.Add(SqlDbType.Bit);
                        ParameterSize.Add(1);
                        ParameterDirec.Add(1);

                        ParameterName.Add("FILE_STATUS");
                        // NEWVERSION asks the procedure for a new version, and OVERWRITE asks it
                        // to replace the current content.
                        if (blnCreateVersion == true)
                        {
                            ParameterValue.Add("NEWVERSION");
                        }
                        else
                        {
                            ParameterValue.Add("OVERWRITE");
                        }
                        ParameterType.Add(SqlDbType.VarChar);
                        ParameterSize.Add(10);
                        ParameterDirec.Add(1);

                        ParameterName.Add("MODIFIEDDATE");
                        ParameterValue.Add(DBNull.Value);
                        ParameterType.Add(SqlDbType.DateTime);
                        ParameterSize.Add(8);
                        ParameterDirec.Add(1);

                        ParameterName.Add("ACCESSEDDATE");
                        ParameterValue.Add(DBNull.Value);
                        ParameterType.Add(SqlDbType.DateTime);
                        ParameterSize.Add(8);
                        ParameterDirec.Add(1);

                        // In the normal path the new bytes come from the Upload copy. In the other
                        // path DOCUMENT is sent as null, and the content is read later from
                        // CHECKOUTFILELIST only when converting to PDF.
                        if (blnEditInMelranex == false)
                        {
                            src_document = Common.GetBytesFromFile(PathInFolder(HttpContext.Current.Server.MapPath(HttpContext.Current.Request.ApplicationPath + "/Upload"), FileFolderName));
                            ParameterName.Add("DOCUMENT");
                            ParameterValue.Add(src_document);
                            ParameterType.Add(SqlDbType.VarBinary);
                            Int64 lnSize = 0;
                            // A missing copy yields a null document, and the declared size then
                            // falls to 0.
                            if (!(src_document == null))
                            {
                                lnSize = src_document.Length;
                            }
                            else
                            {
                                lnSize = 0;
                            }
                            ParameterSize.Add(lnSize);
                            ParameterDirec.Add(1);
                        }
                        else
                        {
                            ParameterName.Add("DOCUMENT");
                            ParameterValue.Add(DBNull.Value);
                            ParameterType.Add(SqlDbType.VarBinary);
                            ParameterSize.Add(0);
                            ParameterDirec.Add(1);
                        }

                        ParameterName.Add("NOTES");
                        // An empty string is sent as DB null. A null Notes value fails this test,
                        // and Notes.Length then throws, so the method returns false.
                        if (Notes == "")
                        {
                            ParameterValue.Add(DBNull.Value);
                            ParameterSize.Add(0);
                        }
                        else
                        {
                            ParameterValue.Add(Notes);
                            ParameterSize.Add(Notes.Length);
                        }
                        ParameterType.Add(SqlDbType.NVarChar);
                        ParameterDirec.Add(1);

                        ParameterName.Add("SECTIONID");
                        // SectionID "0", FlagID 0 and an empty WFID are all sentinels for "none"
                        // and are sent as DB null.
                        if (SectionID == "0")
                        {
                            ParameterValue.Add(DBNull.Value);
                        }
                        else
                        {
                            ParameterValue.Add(SectionID);
                        }
                        ParameterType.Add(SqlDbType.Char);
                        ParameterSize.Add(10);
                        ParameterDirec.Add(1);

                        ParameterName.Add("FLAGID");
                        if (FlagID == 0)
                        {
                            ParameterValue.Add(DBNull.Value);
                        }
                        else
                        {
                            ParameterValue.Add(FlagID);
                        }
                        ParameterType.Add(SqlDbType.Int);
                        ParameterSize.Add(4);
                        ParameterDirec.Add(1);

                        ParameterName.Add("WFID");
                        if (WFID == "")
                        {
                            ParameterValue.Add(DBNull.Value);
                        }
                        else
                        {
                            ParameterValue.Add(WFID);
                        }
                        ParameterType.Add(SqlDbType.Char);
                        ParameterSize.Add(10);
                        ParameterDirec.Add(1);

                        ParameterName.Add("NOTIFYOWNER");
                        ParameterValue.Add(NotifyOwner);
                        ParameterType.Add(SqlDbType.Bit);
                        ParameterSize.Add(1);
                        ParameterDirec.Add(1);

                        ParameterName.Add("NOTIFYUSER");
                        ParameterValue.Add(NotifyUser);
                        ParameterType.Add(SqlDbType.Bit);
                        ParameterSize.Add(1);
                        ParameterDirec.Add(1);

                        ParameterName.Add("NOTIFYUSERLIST");
                        // The recipient list is sent only when NotifyUser is true; otherwise it is
                        // DB null, even if a list was supplied.
                        if (NotifyUser == true)
                        {
                            ParameterValue.Add(NotifyUserList);
                            ParameterSize.Add(1000);
                        }
                        else
                        {
                            ParameterValue.Add(DBNull.Value);
                            ParameterSize.Add(0);
                        }
                        ParameterType.Add(SqlDbType.VarChar);
                        ParameterDirec.Add(1);

                        // Keeping the original format sends OriginalFilename as SAVEASEXTNAME and
                        // no converted document.
                        if (SaveAs == VersionSaveAs.KeepOriginal)
                        {
                            #region "SaveAs Original Format"
                            ParameterName.Add("SAVEASEXTNAME");
                            ParameterValue.Add(OriginalFilename);
                            ParameterDirec.Add(1);
                            ParameterType.Add(SqlDbType.NVarChar);
                            ParameterSize.Add(255);
                            ParameterName.Add("SAVEASDOCUMENT");
                            ParameterValue.Add(DBNull.Value);
                            ParameterDirec.Add(1);
                            ParameterType.Add(SqlDbType.VarBinary);
                            ParameterSize.Add(0);
                            if (blnEditInMelranex == false)
                            {
                                ParameterName.Add("THUMBNAIL");
                                double lnthumbnailSize = 0; //PageCount==1
                                System.Nullable<Int32> PageCount = 0;
                                // A thumbnail 170 wide and 220 high is built from page 1 of the
                                // Upload copy, and only for extensions the GdPicture viewer check
                                // accepts; other files send DB null with size 0. PageCount is
                                // filled by reference but not used, because PAGECOUNT below takes
                                // FilePageCount from the caller.
                                if (Common.CanOpenbyGDPictureViewer(Path.GetExtension(FileFolderName)))
                                {
                                    byte[] bytThumbnail = Common.CreateThumbnailNew(PathInFolder(HttpContext.Current.Server.MapPath(HttpContext.Current.Request.ApplicationPath + "/Upload"), FileFolderName), 170, 220, ref PageCount, 1);
                                    if (bytThumbnail != null)
                                    {
                                        ParameterValue.Add(bytThumbnail);
                                        // A byte array reference never equals DBNull.Value, so
                                        // this branch always records the thumbnail's length.
                                        if (!((object)bytThumbnail == DBNull.Value))
                                        {
                                            lnthumbnailSize = bytThumbnail.Length;
                                        }
                                        else
                                        {
                                            lnthumbnailSize = 0;
                                        }
                                    }
                                    else
                                    {
                                        ParameterValue.Add(DBNull.Value);
                                        lnthumbnailSize = 0;
                                    }
                                }
                                else
                                {
                                    ParameterValue.Add(DBNull.Value);
                                }
                                ParameterType.Add(SqlDbType.VarBinary);
                                ParameterSize.Add(lnthumbnailSize);
                                ParameterDirec.Add(1);
                            }
                            else
                            {
                                // In the path that does not use the Upload copy, no thumbnail is
                                // made.
                                ParameterName.Add("THUMBNAIL");
                                ParameterValue.Add(DBNull.Value);
                                ParameterType.Add(SqlDbType.VarBinary);
                                ParameterSize.Add(0);
                                ParameterDirec.Add(1);
                            }

                            ParameterName.Add("PAGECOUNT");
                            ParameterValue.Add(FilePageCount);
                            ParameterType.Add(SqlDbType.Int);
                            ParameterSize.Add(4);
                            ParameterDirec.Add(1);

                            ParameterName.Add("OCRFLAG");
                            // Files ending in ".PDF" get OCR.Unavailable and all others get
                            // OCR.OtherThanPDF; the PDF path below always sends OCR.Import.
                            if (Path.GetExtension(FileFolderName.ToUpper(Common.getculture())) == ".PDF")
                            {
                                ParameterValue.Add(OCR.Unavailable);
                            }
                            else
                            {
                                ParameterValue.Add(OCR.OtherThanPDF);
                            }
                            ParameterType.Add(SqlDbType.SmallInt);
                            ParameterSize.Add(2);
                            ParameterDirec.Add(1);
                            #endregion
                        }
                        else
                        {
                            #region "SaveAs PDF"
                            ParameterName.Add("SAVEASEXTNAME");
                            // The stored name keeps the base name and swaps the extension:
                            // "Report.docx" becomes "Report.pdf".
                            ParameterValue.Add(Path.GetFileNameWithoutExtension(OriginalFilename) + ".pdf");
                            ParameterDirec.Add(1);
                            ParameterType.Add(SqlDbType.NVarChar);
                            ParameterSize.Add(255);
                            // The converter is chosen from OriginalFilename's extension, while the
                            // edit-mode loaders below pick the exact format from FileFolderName's
                            // extension, so the two names are expected to share an extension.
                            ViewerType canOpen = Common.CanOpenbyDevExpress(Path.GetExtension(OriginalFilename));
                            using (MemoryStream targetStream = new MemoryStream())
                            {
                                // Word-processing and spreadsheet files go through the DevExpress
                                // document servers, and the PDF viewer type goes through
                                // GdPicture. For any other viewer type nothing is written, so
                                // SAVEASDOCUMENT becomes an empty array.
                                if (blnEditInMelranex == false)
                                {
                                    if (canOpen == ViewerType.RTF)
                                    {
                                        DevExpress.XtraRichEdit.RichEditDocumentServer rtfsource = new DevExpress.XtraRichEdit.RichEditDocumentServer();
                                        rtfsource.LoadDocument(PathInFolder(HttpContext.Current.Server.MapPath(HttpContext.Current.Request.ApplicationPath + "/Upload"), FileFolderName));
                                        rtfsource.ExportToPdf(targetStream);
                                        rtfsource.Dispose();
                                    }
                                    else if (canOpen == ViewerType.SpreadSheet)
                                    {
                                        DevExpress.Spreadsheet.Workbook sssource = new DevExpress.Spreadsheet.Workbook();
                                        sssource.LoadDocument(PathInFolder(HttpContext.Current.Server.MapPath(HttpContext.Current.Request.ApplicationPath + "/Upload"), FileFolderName));
                                        sssource.ExportToPdf(targetStream);
                                        sssource.Dispose();
                                    }
                                    else if (canOpen == ViewerType.PDF)
                                    {
                                        // The file is loaded as a GdPicture image and saved as PDF
                                        // into targetStream. The image ID is released and the
                                        // object disposed straight after, before the stream is
                                        // read.
                                        GdPictureImaging TmpGdpicture = new GdPictureImaging();
                                        int tmpImageID = TmpGdpicture.CreateGdPictureImageFromFile(PathInFolder(HttpContext.Current.Server.MapPath(HttpContext.Current.Request.ApplicationPath + "/Upload"), FileFolderName));
                                        TmpGdpicture.SaveAsPDF(tmpImageID, targetStream, false, "", "", "", "", "Melranex");
                                        TmpGdpicture.ReleaseGdPictureImage(tmpImageID);
                                        TmpGdpicture.Dispose();
                                    }
                                }
                                else
                                {
                                    using (MemoryStream ContentStream = new MemoryStream())
                                    {
                                        // In edit mode the current content is read from
                                        // CHECKOUTFILELIST. Because src_document is set here, it
                                        // also feeds the hash below.
                                        src_document = (byte[])objDBOperation.cmdExecuteScalar("SELECT DOCUMENT FROM CHECKOUTFILELIST WHERE FILEID='" + SqlEscape(FileFolderID) + "'", false);
                                        ContentStream.Write(src_document, 0, src_document.Length);
                                        // Rewinding is needed because writing left the position at
                                        // the end, and the loaders read from the current position.
                                        ContentStream.Seek(0, SeekOrigin.Begin);
                                        if (canOpen == ViewerType.RTF)
                                        {
                                            DevExpress.XtraRichEdit.RichEditDocumentServer rtfsource = new DevExpress.XtraRichEdit.RichEditDocumentServer();
                                            // The case labels are upper case and the extension is
                                            // upper-cased to match. An extension not listed leaves
                                            // the document unloaded before export.
                                            switch (Path.GetExtension(FileFolderName).ToUpper(Common.getculture()))
                                            {
                                                case ".DOC":
                                                    rtfsource.LoadDocument(ContentStream, DevExpress.XtraRichEdit.DocumentFormat.Doc);
                                                    break;
                                                case ".MHT":
                                                    rtfsource.LoadDocument(ContentStream, DevExpress.XtraRichEdit.DocumentFormat.Mht);
                                                    break;
                                                case ".RTF":
                                                    rtfsource.LoadDocument(ContentStream, DevExpress.XtraRichEdit.DocumentFormat.Rtf);
                                                    break;
                                                case ".ODT":
                                                    rtfsource.LoadDocument(ContentStream, DevExpress.XtraRichEdit.DocumentFormat.OpenDocument);
                                                    break;
                                                case ".HTM":
                                                    rtfsource.LoadDocument(ContentStream, DevExpress.XtraRichEdit.DocumentFormat.Html);
                                                    break;
                                                case ".HTML":
                                                    rtfsource.LoadDocument(ContentStream, DevExpress.XtraRichEdit.DocumentFormat.Html);
                                                    break;
                                                case ".DOCX":
                                                    rtfsource.LoadDocument(ContentStream, DevExpress.XtraRichEdit.DocumentFormat.OpenXml);
                                                    break;
                                                case ".DOCM":
                                                    rtfsource.LoadDocument(ContentStream, DevExpress.XtraRichEdit.DocumentFormat.OpenXml);
                                                    break;
                                                case ".EPUB":
                                                    rtfsource.LoadDocument(ContentStream, DevExpress.XtraRichEdit.DocumentFormat.ePub);
                                                    break;
                                                case ".TXT":
                                                    rtfsource.LoadDocument(ContentStream, DevExpress.XtraRichEdit.DocumentFormat.PlainText);
                                                    break;
                                                case ".CONFIG":
                                                    rtfsource.LoadDocument(ContentStream, DevExpress.XtraRichEdit.DocumentFormat.PlainText);
                                                    break;
                                                case ".LOG":
                                                    rtfsource.LoadDocument(ContentStream, DevExpress.XtraRichEdit.DocumentFormat.PlainText);
                                                    break;
                                                case ".INI":
                                                    rtfsource.LoadDocument(ContentStream, DevExpress.XtraRichEdit.DocumentFormat.PlainText);
                                                    break;
                                                case ".XML":
                                                    rtfsource.LoadDocument(ContentStream, DevExpress.XtraRichEdit.DocumentFormat.PlainText);
                                                    break;
                                                case ".SQL":
                                                    rtfsource.LoadDocument(ContentStream, DevExpress.XtraRichEdit.DocumentFormat.PlainText);
                                                    break;
                                            }
                                            rtfsource.ExportToPdf(targetStream);
                                            rtfsource.Dispose();
                                        }
                                        else if (canOpen == ViewerType.SpreadSheet)
                                        {
                                            DevExpress.Spreadsheet.Workbook sssource = new DevExpress.Spreadsheet.Workbook();
                                            // Only ".XLS", ".XLSX", ".XLSM" and ".CSV" are loaded;
                                            // other extensions export an unloaded workbook.
                                            switch (Path.GetExtension(FileFolderName).ToUpper(Common.getculture()))
                                            {
                                                case ".XLS":
                                                    sssource.LoadDocument(ContentStream, DevExpress.Spreadsheet.DocumentFormat.Xls);
                                                    break;
                                                case ".XLSX":
                                                    sssource.LoadDocument(ContentStream, DevExpress.Spreadsheet.DocumentFormat.OpenXml);
                                                    break;
                                                case ".XLSM":
                                                    sssource.LoadDocument(ContentStream, DevExpress.Spreadsheet.DocumentFormat.Xlsm);
                                                    break;
                                                case ".CSV":
                                                    sssource.LoadDocument(ContentStream, DevExpress.Spreadsheet.DocumentFormat.Csv);
                                                    break;
                                            }
                                            sssource.ExportToPdf(targetStream);
                                            sssource.Dispose();
                                        }
                                        else if (canOpen == ViewerType.PDF)
                                        {
                                            GdPictureImaging TmpGdpicture = new GdPictureImaging();
                                            int tmpImageID = TmpGdpicture.CreateGdPictureImageFromStream(ContentStream);
                                            TmpGdpicture.SaveAsPDF(tmpImageID, targetStream, false, "", "", "", "", "Melranex");
                                            TmpGdpicture.ReleaseGdPictureImage(tmpImageID);
                                            TmpGdpicture.Dispose();
                                        }
                                        ContentStream.Close();
                                    }
                                }
                                ParameterName.Add("SAVEASDOCUMENT");
                                // MemoryStream.ToArray copies the whole buffer regardless of
                                // Position and never returns null, so the size is always the
                                // converted length, and 0 when no converter ran.
                                targetStream.Seek(0, SeekOrigin.Begin);
                                ParameterValue.Add(targetStream.ToArray());
                                ParameterDirec.Add(1);
                                ParameterType.Add(SqlDbType.VarBinary);
                                Int64 lnSize = 0;
                                if (!(targetStream.ToArray() == null))
                                {
                                    lnSize = targetStream.ToArray().Length;
                                }
                                else
                                {
                                    lnSize = 0;
                                }
                                ParameterSize.Add(lnSize);
                                double lnthumbnailSize = 0;
                                //PageCount==1
                                System.Nullable<Int32> intPC = 0;
                                // The thumbnail is built from the converted PDF, and intPC
                                // receives its page count by reference.
                                byte[] bytThumbnail = Common.CreateThumbnailNew(targetStream, 170, 220, ref intPC, 1);
                                ParameterName.Add("THUMBNAIL");
                                if (bytThumbnail != null)
                                {
                                    ParameterValue.Add(bytThumbnail);
                                    if (!((object)bytThumbnail == DBNull.Value))
                                    {
                                        lnthumbnailSize = bytThumbnail.Length;
                                    }
                                    else
                                    {
                                        lnthumbnailSize = 0;
                                    }
                                }
                                else
                                {
                                    ParameterValue.Add(DBNull.Value);
                                    lnthumbnailSize = 0;
                                }
                                ParameterType.Add(SqlDbType.VarBinary);
                                ParameterSize.Add(lnthumbnailSize);
                                ParameterDirec.Add(1);
                                targetStream.Close();

                                ParameterName.Add("PAGECOUNT");
                                // In the PDF path, PAGECOUNT comes from the converted document
                                // rather than from FilePageCount.
                                ParameterValue.Add(intPC);
                                ParameterType.Add(SqlDbType.Int);
                                ParameterSize.Add(4);
                                ParameterDirec.Add(1);

                                ParameterName.Add("OCRFLAG");
                                ParameterValue.Add(OCR.Import);
                                ParameterType.Add(SqlDbType.SmallInt);
                                ParameterSize.Add(2);
                                ParameterDirec.Add(1);
                            }
                            #endregion
                        }
                        ParameterName.Add("HASHCODEB");
                        byte[] bytMsgCode = null;
                        // Taking the extension twice gives the same result as taking it once, for
                        // example "Mail.msg" gives ".msg" and then ".MSG". The ?? "" covers a null
                        // OriginalFilename.
                        string fileExt = (Path.GetExtension(Path.GetExtension(OriginalFilename)) ?? "").ToUpperInvariant();
                        // Mail files are hashed by the ID that Common.GetMsgId extracts from their
                        // bytes, and any other file is hashed by its full content. With no
                        // src_document, as in edit mode with KeepOriginal, HASHCODEB is sent as DB
                        // null.
                        if (fileExt == ".MSG" | fileExt == ".EML")
                        {
                            if (src_document != null)
                            {
                                string strMsgID = Common.GetMsgId(src_document, fileExt);
                                bytMsgCode = GalbeRio.ModMain.GetHash(ref strMsgID);
                            }
                        }
                        else if (src_document != null)
                        {
                            bytMsgCode = GalbeRio.ModMain.GetHash(ref src_document);
                        }
                        if (bytMsgCode != null)
                        {
                            ParameterValue.Add(bytMsgCode);
                        }
                        else
                        {
                            ParameterValue.Add(DBNull.Value);
                        }
                        ParameterDirec.Add(1);
                        ParameterType.Add(SqlDbType.Binary);
                        ParameterSize.Add(8);

                        // All parameters go to the procedure in the order they were added.
                        objDBOperation.storeProcedureNonQuery("CHECKIN_FILEFOLDER", ParameterName, ParameterValue, ParameterDirec, ref ParameterOut, ParameterType, ParameterSize);
                        // The working copy is deleted only after the procedure has run, so a
                        // failed call leaves the file in Upload for another try.
                        if (System.IO.File.Exists(PathInFolder(HttpContext.Current.Server.MapPath(HttpContext.Current.Request.ApplicationPath + "/Upload"), FileFolderName)))
                        {
                            System.IO.File.Delete(PathInFolder(HttpContext.Current.Server.MapPath(HttpContext.Current.Request.ApplicationPath + "/Upload"), FileFolderName));
                        }
                        // Unless the file stays checked out, its CHECKOUTFILELIST row is removed
                        // and any DevExpress editor session registered under the file ID is
                        // closed.
                        if (blnKeepCheckoutFile == false)
                        {
                            objDBOperation.cmdExecuteNonQuery("DELETE FROM CHECKOUTFILELIST WHERE FILEID='" + SqlEscape(FileFolderID) + "'");
                            DevExpress.Web.Office.DocumentManager.CloseDocument(FileFolderID);
                        }
                        // Stamps the containing folder's FOLDERMODIFIEDDATE.
                        UpdateModifyDate(FileFolderID);
                        ParameterName = null;
                        ParameterValue = null;
                        DataRow[] gridRows = null;

                        if (!(HttpContext.Current.Session["GridData"] == null))
                        {
                            gridRows = (HttpContext.Current.Session["GridData"] as System.Data.DataTable).Select("[" + (HttpContext.Current.Session["GridData"] as System.Data.DataTable).Columns["ID"].ToString() + "] = '" + FileFolderID + "'");
                            if (gridRows.Length != 0)
                            {
                                // CHECK OUT and OUT BY are cleared in the grid even when
                                // blnKeepCheckoutFile keeps the file checked out in the database.
                                gridRows[0]["CHECK OUT"] = null;
                                gridRows[0]["OUT BY"] = null;
                                gridRows[0]["PAGECOUNT"] = FilePageCount;
                                // A blank version counts as 1, so the first new version shows 2;
                                // "3" becomes 4. Text that is not a number throws here, after the
                                // data has already been saved.
                                if (blnCreateVersion == true)
                                {
                                    if (gridRows[0]["VERSION"].ToString().Trim() == "")
                                    {
                                        gridRows[0]["VERSION"] = 2;
                                    }
                                    else
                                    {
                                        gridRows[0]["VERSION"] = Convert.ToInt32(gridRows[0]["VERSION"].ToString()) + 1;
                                    }
                                }
                                gridRows[0]["VERSIONNOTES"] = VersionNotes;
                                gridRows[0]["SIZE"] = FileSize;
                                string SizeTocheck = null;
                                SizeTocheck = FileSize.ToString();
                                // The size in KB is rounded by Convert.ToInt32, which rounds
                                // halves to even: 1536 bytes gives 1.5, shown as "2 KB", and 2560
                                // gives 2.5, shown as "2 KB". Anything under 512 bytes rounds to 0
                                // and is shown as "1 KB".
                                int value = Convert.ToInt32(Convert.ToDouble(SizeTocheck) / 1024);
                                SizeTocheck = value + " KB";
                                if (SizeTocheck == "0 KB")
                                {
                                    gridRows[0]["DISPLAY SIZE"] = "1 KB";
                                }
                                else
                                {
                                    gridRows[0]["DISPLAY SIZE"] = SizeTocheck;
                                }
                                //Checking XICON values
                                string[] ico = gridRows[0]["XICON"].ToString().Split(new string[] { "♠" }, StringSplitOptions.None);
                                // Resets the first XICON field to "0", keeping fields two to four.
                                gridRows[0]["XICON"] = "0♠" + ico[1] + "♠" + ico[2] + "♠" + ico[3];
                            }
                        }
                    }
                    #endregion
                }
                return true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
            finally
            {
                // The lists are set to null again here whether the method returned normally or
                // through the catch.
                objDBOperation.Dispose();
                ParameterName = null;
                ParameterValue = null;
                ParameterOut = null;
                ParameterType = null;
                ParameterSize = null;
                ParameterDirec = null;
            }
        }
        /// <summary>
        /// Releases a check-out without saving: it clears the flags, deletes the CHECKOUTFILELIST
        /// row, logs an audit event, closes the editor document and updates the grid. Files under a
        /// sign request, and users who are neither the checking-out user nor hold the UNDOCHECKOUT
        /// right, get no change but still receive true.
        /// </summary>
        public bool UndoCheckout(string FileFolderID, string FileFolderName, bool blnSubFolder, string UserID)
        {
            DBOperation.clsSQLDBOperation objDBOperation = new DBOperation.clsSQLDBOperation(Common.GetConnStr());

            try
            {
                if (FileFolderID.Substring(0, 2) == "FD")
                {
                    GetFolderFile(FileFolderID, 1, blnSubFolder, UserID);
                }
                else if (FileFolderID.Substring(0, 2) == "FL" && IsSignRequest(FileFolderID) == false)
                {
                    // IsCheckoutByMe compares against the logged-in user from clsAppSetting, while
                    // the rights check uses the UserID argument.
                    if ((IsCheckoutByMe(FileFolderID) == true) || Common.FileFolderRight(FileFolderID, RIGHT.UNDOCHECKOUT, UserID))
                    {
                        if (FileFolderName.Contains("."))
                        {
                            // This test matches ".lnk" anywhere in the name and is case-sensitive,
                            // so "Doc.LNK" takes the plain-file branch here.
                            if (FileFolderName.Contains(".lnk"))
                            {
                                objDBOperation.OpenConnection();
                                // Mirrors the link update in CheckOut, clearing the link, its
                                // siblings and its target together.
                                objDBOperation.cmdExecuteNonQuery("UPDATE CONTAINER SET CHECKOUTFLG=0,CHECKOUTBY = NULL WHERE FILEID ='" + SqlEscape(FileFolderID) + "' OR  LINKTO = (SELECT LINKTO FROM CONTAINER WHERE FILEID='" + SqlEscape(FileFolderID) + "') OR  FILEID= (SELECT LINKTO FROM CONTAINER WHERE FILEID='" + SqlEscape(FileFolderID) + "')");
                                objDBOperation.cmdExecuteNonQuery("DELETE FROM CHECKOUTFILELIST WHERE FILEID='" + SqlEscape(FileFolderID) + "'");
                                objDBOperation.closeConnection();
                            }
                            else
                            {
                                objDBOperation.OpenConnection();
                                objDBOperation.cmdExecuteNonQuery("UPDATE CONTAINER SET CHECKOUTFLG=0,CHECKOUTBY = NULL WHERE FILEID ='" + SqlEscape(FileFolderID) + "' OR  LINKTO ='" + SqlEscape(FileFolderID) + "'");
                                objDBOperation.cmdExecuteNonQuery("DELETE FROM CHECKOUTFILELIST WHERE FILEID='" + SqlEscape(FileFolderID) + "'");
                                objDBOperation.closeConnection();
                            }
                        }
                        else
                        {
                            objDBOperation.OpenConnection();
                            objDBOperation.cmdExecuteNonQuery("UPDATE CONTAINER SET CHECKOUTFLG=0,CHECKOUTBY = NULL WHERE FILEID ='" + SqlEscape(FileFolderID) + "' OR  LINKTO ='" + SqlEscape(FileFolderID) + "'");
                            objDBOperation.cmdExecuteNonQuery("DELETE FROM CHECKOUTFILELIST WHERE FILEID='" + SqlEscape(FileFolderID) + "'");
                            objDBOperation.closeConnection();
                        }
                        // The audit entry is written only after the database rows have changed.
                        Common.AddEvent(FileFolderID, AuditEvent.UndoCheckout, "", AuditAccess.Access, 2);
                        DocumentManager.CloseDocument(FileFolderID);
                        //'-- Clear out the CHECKOUTFLG in the GridData
                        DataRow[] gridRows = null;
                        if (!(HttpContext.Current.Session["GridData"] == null))
                        {
                            gridRows = (HttpContext.Current.Session["GridData"] as System.Data.DataTable).Select("[" + (HttpContext.Current.Session["GridData"] as System.Data.DataTable).Columns["ID"].ToString() + "] = '" + FileFolderID + "'");
                            if (gridRows.Length != 0)
                            {
                                gridRows[0]["CHECK OUT"] = null;
                                gridRows[0]["OUT BY"] = null;
                                string[] ico = gridRows[0]["XICON"].ToString().Split(new string[] { "♠" }, StringSplitOptions.None);
                                gridRows[0]["XICON"] = "0♠" + ico[1] + "♠" + ico[2] + "♠" + ico[3];
                            }
                        }
                    }
                }
                // True also covers the cases in which nothing was done.
                return true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex); return false;
            }
            finally
            {
                objDBOperation.Dispose();
            }
        }
        /// <summary>
        /// Applies a folder operation to each live file in strObjID, then updates the folder's own
        /// flag, then repeats for each subfolder when blnSubFolder is true. intPara selects the
        /// operation: 0 is check-out, 1 is undo check-out and 2 is check-in. The per-file methods
        /// report their own errors and return false, and those results are ignored here, so one
        /// failing file does not stop the rest.
        /// </summary>
        private void GetFolderFile(string strObjID, short intPara, bool blnSubFolder, string UserID, string FileFolderName = "", string FileSize = "", int FilePageCount = 0, string VersionNotes = "", bool blnCreateVersion = false, bool blnKeepCheckoutFile = false, string Notes = "", string SectionID = "0", int FlagID = 0, string WFID = "", bool NotifyOwner = false, bool NotifyUser = false, string NotifyUserList = "")
        {
            DataTable container = new DataTable();
            DBOperation.clsSQLDBOperation objDBOperation = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
                objDBOperation.OpenConnection();
                // Rows whose FILEDELETEFLAG is 'Y' are left out, so deleted files are never
                // touched.
                container = objDBOperation.cmdDataTable("SELECT * FROM CONTAINER WHERE FOLDERID ='" + SqlEscape(strObjID) + "' AND FILEDELETEFLAG <> 'Y'");
                #region "File"
                for (int i = 0; i <= container.Rows.Count - 1; i++)
                {
                    if (intPara == 0)
                    {
                        //"Checkout"
                        if (Convert.ToBoolean(container.Rows[i]["CHECKOUTFLG"]) != true)//not checked out
                        {
                            CheckOut(container.Rows[i]["FILEID"].ToString(), container.Rows[i]["FILENAME"].ToString(), blnSubFolder, UserID);
                        }
                    }
                    else if (intPara == 1)
                    {
                        // "Undo Checkout"
                        if (Convert.ToBoolean(container.Rows[i]["CHECKOUTFLG"]) == true)
                        {
                            UndoCheckout(container.Rows[i]["FILEID"].ToString(), container.Rows[i]["FILENAME"].ToString(), blnSubFolder, UserID);
                        }
                    }
                    else if (intPara == 2)
                    {
                        //  "Checkin"
                        if (Convert.ToBoolean(container.Rows[i]["CHECKOUTFLG"]) == true)
                        {
                            // Each file is checked in under its own stored name, size and page
                            // count, with edit mode off and the original format kept. The notes,
                            // section, flag, workflow and notification options apply to every file
                            // alike, and each file's content is read from its Upload copy.
                            CheckIn(container.Rows[i]["FILEID"].ToString(), container.Rows[i]["FILENAME"].ToString(), container.Rows[i]["FILESIZE"].ToString(), Convert.ToInt32(container.Rows[i]["PAGECOUNT"] == DBNull.Value ? 0 : container.Rows[i]["PAGECOUNT"]), VersionNotes, blnSubFolder, blnCreateVersion, blnKeepCheckoutFile, UserID, Notes, SectionID, Convert.ToInt32(FlagID), WFID, NotifyOwner, NotifyUser, NotifyUserList, false, container.Rows[i]["FILENAME"].ToString(), VersionSaveAs.KeepOriginal);
                        }
                    }
                }
                container.Clear();
                #endregion
                #region "set Flag for folder"
                // The folder flag is set only after its files have been processed, and only if the
                // folder is not already flagged.
                if (intPara == 0)
                {
                    //'--Set Flag
                    if (IsCheckOut(strObjID) == false)
                    {
                        objDBOperation.cmdExecuteNonQuery("UPDATE FOLDERSTRUCTURE SET CHECKOUTFLG =1,CHECKOUTBY ='" + SqlEscape(UserID) + "' WHERE FOLDERID ='" + SqlEscape(strObjID) + "'");
                    }
                }
                else
                {
                    if (intPara == 1 | intPara == 2)
                    {
                        if (intPara == 1)
                        {
                            if (IsCheckOut(strObjID) == true)
                            {
                                objDBOperation.cmdExecuteNonQuery("UPDATE FOLDERSTRUCTURE SET CHECKOUTFLG=0,CHECKOUTBY=NULL WHERE FOLDERID='" + SqlEscape(strObjID) + "'");
                            }
                        }
                        else
                        {
                            // A folder check-in clears the folder flag only when the logged-in
                            // user holds it; an undo check-out clears it for anyone.
                            if (IsCheckOut(strObjID) == true && IsCheckoutByMe(strObjID) == true)
                            {
                                objDBOperation.cmdExecuteNonQuery("UPDATE FOLDERSTRUCTURE SET CHECKOUTFLG=0,CHECKOUTBY=NULL WHERE FOLDERID='" + SqlEscape(strObjID) + "'");
                            }
                        }
                    }
                }
                #endregion
                #region "Subfolder"
                if (blnSubFolder == true)
                {
                    // Subfolders are those whose FOLDERHEADER is this folder. Each one recurses
                    // with the same mode and options, which walks the whole tree depth-first.
                    container = objDBOperation.cmdDataTable("SELECT FOLDERID,FOLDERNAME FROM FOLDERSTRUCTURE WHERE FOLDERHEADER ='" + SqlEscape(strObjID) + "'");
                    for (int i = 0; i <= container.Rows.Count - 1; i++)
                    {
                        GetFolderFile(container.Rows[i]["FOLDERID"].ToString(), intPara, blnSubFolder, UserID, FileFolderName, FileSize, FilePageCount, VersionNotes, blnCreateVersion, blnKeepCheckoutFile, Notes, SectionID, FlagID, WFID, NotifyOwner, NotifyUser, NotifyUserList);
                    }
                }
                #endregion
            }
            catch (Exception)
            {
                // Errors go up to the public caller, whose catch reports them and returns false.
                throw;
            }
            finally
            {
                container.Dispose();
                objDBOperation.Dispose();
            }
        }
        /// <summary>
        /// Returns true when SIGNREQUEST_FILEINFO has at least one row for the file. Folder IDs
        /// always return false, and errors are reported and return false.
        /// </summary>
        public bool IsSignRequest(string FFID)//FILEID
        {
            DBOperation.clsSQLDBOperation objDBOperation = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
                // A value containing a backslash is treated as a path and reduced to its last
                // segment, so "C:\x\FL123" is looked up as "FL123".
                if (FFID.Contains("\\"))
                {
                    FFID = Path.GetFileName(FFID);
                }

                objDBOperation.OpenConnection();
                if (FFID.StartsWith("FD"))
                {
                    return false;
                }
                if (Convert.ToInt32(objDBOperation.cmdExecuteScalar("SELECT COUNT(*) FROM SIGNREQUEST_FILEINFO WHERE FILEID='" + SqlEscape(FFID) + "'", false).ToString()) > 0)
                    return true;
                else
                    return false;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
            finally
            {
                if (objDBOperation.blnConOpen)
                {
                    objDBOperation.closeConnection();
                    objDBOperation.Dispose();
                }

            }
        }
        /// <summary>
        /// Returns true only when exactly one row matches the ID and the logged-in user's ID from
        /// clsAppSetting, not a passed-in user. IDs with other prefixes and 15-character IDs return
        /// false, as do errors after they are reported.
        /// </summary>
        public bool IsCheckoutByMe(string filefolderId) //filefolderID
        {
            short checkout = 0;

            DBOperation.clsSQLDBOperation objDBOperation = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
                if (filefolderId.Substring(0, 2) == "FD")
                {  //Folder
                    // A 15-character ID is treated as a file version, which is never checked out,
                    // so no query runs.
                    if (filefolderId.Length == 15) //if Fileid
                        return false;
                    // execute your query
                    objDBOperation.OpenConnection();
                    checkout = Convert.ToInt16(objDBOperation.cmdExecuteScalar("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE   FOLDERID='" + SqlEscape(filefolderId) + "' AND CHECKOUTBY = '"+clsAppSetting.ApplicationSetting.UserID+"'", false));


                    objDBOperation.closeConnection();
                }
                else if (filefolderId.Substring(0, 2) == "FL")
                {  //file
                    if (filefolderId.Length == 15)  //If document version
                        return false;
                    // execute your query
                    objDBOperation.OpenConnection();
                    checkout = Convert.ToInt16(objDBOperation.cmdExecuteScalar("SELECT COUNT(*) FROM CONTAINER WHERE   FILEID='" + SqlEscape(filefolderId) + "' AND CHECKOUTBY = '" + clsAppSetting.ApplicationSetting.UserID + "'", false));
                    objDBOperation.closeConnection();
                }

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
            finally
            {
                objDBOperation.Dispose();
            }

            // A count of 0, or of more than one row, gives false.
            return checkout == 1;
        }

        /// <summary>
        /// Runs the NEWFILEVERSION procedure for srcFileID against the destination ID and path, as
        /// the logged-in user, with no converted document, updated document or hash, and returns
        /// the ID the procedure sends back as its first output value. Errors are rethrown.
        /// </summary>
        public string Addversion4(string File_Version, string destFileid, string destFilepath, string srcFileID)
        {
            System.Collections.ArrayList ParameterName = null;
            System.Collections.ArrayList ParameterValue = null;
            System.Collections.ArrayList ParameterType = null;
            System.Collections.ArrayList ParameterSize = null;
            System.Collections.ArrayList ParameterDirec = null;
            System.Collections.ArrayList ParameterOut = null;

            try
            {

                ParameterName = new System.Collections.ArrayList();
                ParameterValue = new System.Collections.ArrayList();
                ParameterType = new System.Collections.ArrayList();
                ParameterSize = new System.Collections.ArrayList();
                ParameterDirec = new System.Collections.ArrayList();
                ParameterOut = new System.Collections.ArrayList();

                ParameterName.Add("SRCFILEID");
                ParameterValue.Add(srcFileID);
                ParameterDirec.Add(1);
                ParameterType.Add(SqlDbType.Char);
                ParameterSize.Add(15);

                ParameterName.Add("DESTFILEPATH");
                ParameterValue.Add(destFilepath);
                ParameterDirec.Add(1);
                ParameterType.Add(SqlDbType.VarChar);
                ParameterSize.Add(255);

                ParameterName.Add("DESTFILEID");
                ParameterValue.Add(destFileid);
                ParameterDirec.Add(1);
                ParameterType.Add(SqlDbType.Char);
                ParameterSize.Add(10);

                ParameterName.Add("CURRENTUSER");
                ParameterValue.Add(clsAppSetting.ApplicationSetting.UserID);
                ParameterDirec.Add(1);
                ParameterType.Add(SqlDbType.Char);
                ParameterSize.Add(6);

                ParameterName.Add("SAVEASEXTNAME");
                ParameterValue.Add(DBNull.Value);
                ParameterDirec.Add(1);
                ParameterType.Add(SqlDbType.NVarChar);
                ParameterSize.Add(255);

                ParameterName.Add("SAVEASDOCUMENT");
                ParameterValue.Add(DBNull.Value);
                ParameterDirec.Add(1);
                ParameterType.Add(SqlDbType.VarBinary);
                ParameterSize.Add(0);

                ParameterName.Add("UPDATEDDOCUMENT");
                ParameterValue.Add(DBNull.Value);
                ParameterDirec.Add(1);
                ParameterType.Add(SqlDbType.VarBinary);
                ParameterSize.Add(0);

                ParameterName.Add("HASHCODEB");
                ParameterValue.Add(DBNull.Value);
                ParameterType.Add(SqlDbType.Binary);
                ParameterSize.Add(8);
                ParameterDirec.Add(1);

                // The connection lives only for the procedure call and is disposed even when the
                // call throws.
                DBOperation.clsSQLDBOperation objDBOperation = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                try
                {
                    objDBOperation.OpenConnection();
                    objDBOperation.storeProcedureNonQuery("NEWFILEVERSION", ParameterName, ParameterValue, ParameterDirec, ref ParameterOut, ParameterType, ParameterSize);
                    objDBOperation.closeConnection();
                }
                finally
                {
                    objDBOperation.Dispose();
                }

                // The procedure is expected to put the new file ID in ParameterOut[0]; an empty
                // output list makes this line throw.
                string newFileid = ParameterOut[0].ToString();

                ParameterName.Clear();
                ParameterValue.Clear();
                ParameterDirec.Clear();
                ParameterType.Clear();
                ParameterSize.Clear();
                ParameterOut.Clear();
                return newFileid;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        /// <summary>
        /// Returns true when TASKDOCUMENTS has at least one row for the ID. Errors are rethrown to
        /// the caller.
        /// </summary>
        public bool IsRoute(string filefolderId)
        {
            DBOperation.clsSQLDBOperation objDBOperation = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
                // execute your query
                objDBOperation.OpenConnection();
                short dvRoute = Convert.ToInt16(objDBOperation.cmdExecuteScalar("SELECT COUNT(*) FROM TASKDOCUMENTS WHERE FILEID='" + SqlEscape(filefolderId) + "'", false));

                objDBOperation.closeConnection();

                if (dvRoute > 0) return true;
                return false;
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                objDBOperation.Dispose();
            }
        }

        /// <summary>
        /// Reads CHECKOUTFLG for a folder or a file and returns false only when it converts to
        /// "false". A missing row makes ToString throw, and the exception is rethrown.
        /// </summary>
        public bool IsCheckOut(string filefolderId)
        {
            DBOperation.clsSQLDBOperation objDBOperation = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            string checkoutFlg = "";

            try
            {
                if (filefolderId.Substring(0, 2) == "FD")
                {  //folder
                    // execute your query
                    objDBOperation.OpenConnection();
                    checkoutFlg = objDBOperation.cmdExecuteScalar("SELECT CHECKOUTFLG FROM FOLDERSTRUCTURE WHERE FOLDERID='" + SqlEscape(filefolderId) + "'", false).ToString();
                    objDBOperation.closeConnection();
                }
                else if (filefolderId.Substring(0, 2) == "FL")
                {   //"FL" For Files
                    // A 15-character file ID is treated as a version and reported as not checked
                    // out.
                    if (filefolderId.Length == 15) //If Fileversions
                        return false;
                    // execute your query
                    objDBOperation.OpenConnection();
                    checkoutFlg = objDBOperation.cmdExecuteScalar("SELECT CHECKOUTFLG FROM CONTAINER WHERE FILEID='" + SqlEscape(filefolderId) + "'", false).ToString();
                    objDBOperation.closeConnection();
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                objDBOperation.Dispose();
            }

            // Comparing the text lets a bit column, which reads as "True" or "False", work without
            // a cast. An ID with neither prefix leaves the flag empty and returns true.
            return checkoutFlg.ToLower() != "false";
        }

        /// <summary>
        /// Sets FOLDERMODIFIEDDATE to the database server's current time on the folder that holds
        /// the object: for a file its containing folder, and for a folder its parent. A null or
        /// empty ID does nothing, and errors are rethrown.
        /// </summary>
        public void UpdateModifyDate(string strobjID)
        {
            string tmpValue = null;
            DBOperation.clsSQLDBOperation objDBOperation = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
                if (!string.IsNullOrEmpty(strobjID))
                {
                    if (strobjID.Substring(0, 2) == "FD")
                    {
                        objDBOperation.OpenConnection();
                        // A folder's parent is stamped only when FOLDERHEADER starts with "FD", so
                        // a top-level folder whose header is not a folder ID leaves nothing
                        // changed.
                        tmpValue = objDBOperation.cmdExecuteScalar("SELECT FOLDERHEADER FROM FOLDERSTRUCTURE WHERE FOLDERID ='" + SqlEscape(strobjID.Trim()) + "'", false).ToString();
                        if (!string.IsNullOrEmpty(tmpValue) && tmpValue.ToString().Substring(0, 2) == "FD")
                        {
                            objDBOperation.cmdExecuteNonQuery("UPDATE FOLDERSTRUCTURE SET FOLDERMODIFIEDDATE = GETDATE() WHERE FOLDERID ='" + SqlEscape(tmpValue) + "'");
                        }
                        objDBOperation.closeConnection();
                    }
                    else if (strobjID.Substring(0, 2) == "FL")
                    {
                        objDBOperation.OpenConnection();
                        // A file's FOLDERID is used directly; a file with no row makes ToString
                        // throw.
                        tmpValue = objDBOperation.cmdExecuteScalar("SELECT FOLDERID FROM CONTAINER WHERE FILEID ='" + SqlEscape(strobjID.Trim()) + "'", false).ToString();
                        if (!string.IsNullOrEmpty(tmpValue))
                        {
                            objDBOperation.cmdExecuteNonQuery("UPDATE FOLDERSTRUCTURE SET FOLDERMODIFIEDDATE = GETDATE() WHERE FOLDERID ='" + SqlEscape(tmpValue) + "'");
                        }
                        objDBOperation.closeConnection();
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                objDBOperation.Dispose();
            }
        }
        #endregion

    }
}
