/*
 * Receives a single file posted with a FolderID, stores it as a new document row through the
 * NEWFILE stored procedure, and writes a one-line result back as the response body. Page_Load
 * saves the upload to the ~/Upload folder, reads the target folder's security and audit settings,
 * and builds parallel parameter lists holding the file bytes, an optional thumbnail and page
 * count, an OCR flag and a hash. It then runs the procedure inside a transaction. Every path that
 * gets as far as saving the file deletes the disk copy afterwards, so the stored bytes live only
 * in the database.
 */
using System;
using System.Data;
using System.Configuration;
using System.Collections;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Threading;
using System.Globalization;
using System.IO;
using DBOperation;
using JalraVex;
using System.Data.SqlClient;

namespace EvlaVia
{
    /// <summary>
    /// Endpoint page with no markup-driven logic: all work happens in Page_Load, and the response
    /// is plain text written with Response.Write.
    /// </summary>
    public class UploadFile : System.Web.UI.Page
    {
        /// <summary>
        /// Applies the LNCulture app setting to both the formatting culture and the UI culture
        /// before the base step runs. Passing false ignores user overrides of that culture. The UI
        /// culture chosen here also decides which localized Resource string is stored as the
        /// version note. A missing setting makes the CultureInfo constructor throw.
        /// </summary>
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        /// <summary>
        /// Response body: empty when no file or no FolderID arrives, the first value returned by
        /// NEWFILE on success, or "Ex[Upload]: " plus the exception message on failure.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {               
            string strResult= "";
            string strCD = null;
            clsSQLDBOperation objDBOpration = null;
            try
            {
                // Only the first posted file is handled; any further files in the same request are
                // ignored.
                if (Request.Files.Count >0 && Request["FolderID"] != null)
                {
                    // strCD is the server-side name the upload is saved under. It drives the
                    // extension checks and every later delete, while strFile keeps the client's
                    // own name for FNAME.
                    strCD = Common.UploadName(Request.Files[0].FileName);
                    string strFile = Request.Files[0].FileName;

                    // The file must exist on disk before the thumbnail and byte reads below, which
                    // both work from this path.
                    Request.Files[0].SaveAs(Server.MapPath("~/Upload/" + strCD));
                   
                    objDBOpration = new clsSQLDBOperation(Common.GetConnStr());
                    objDBOpration.OpenConnection();

                    // Single quotes are doubled before the ID is placed in the literal. Later code
                    // reads Rows[0], so a FolderID with no matching row throws there, and the
                    // outer catch then closes the connection and removes the saved file.
                    DataTable tbFolderPermission = objDBOpration.cmdDataTable("SELECT FOLDERID,SECURITYID,AUDITID,PROFILEID,AUDITINHERIT FROM FOLDERSTRUCTURE WHERE FOLDERID='" + Request["FolderID"].Replace("'", "''") + "'");
                    // The five input lists are parallel: every parameter appends exactly one entry
                    // to each of them, so position n in all five describes the same procedure
                    // parameter. Adding or removing a parameter means touching all five, or the
                    // lists fall out of step.
                    ArrayList arlColumnName = new ArrayList();
                    ArrayList arlColumnValue = new ArrayList();
                    ArrayList arlDBOperation = new ArrayList();
                    ArrayList arlReturnValue = new ArrayList();
                    ArrayList arlDataType = new ArrayList();
                    ArrayList arlSize = new ArrayList();

                    arlColumnName.Add("OPERATION");
                    arlColumnValue.Add("IMPORT");
                    // Every entry below uses 1 except FILEID, which uses 3. After the call,
                    // arlReturnValue[0] is what the page reports.
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.VarChar);
                    arlSize.Add(10);

                    arlColumnName.Add("FILE_STATUS");
                    arlColumnValue.Add("NEWFILE");
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.VarChar);
                    arlSize.Add(10);

                    arlColumnName.Add("SRCFLID");
                    arlColumnValue.Add(DBNull.Value);
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.Char);
                    arlSize.Add(10);

                    arlColumnName.Add("FID");
                    arlColumnValue.Add(Request["FolderID"]);
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.Char);
                    arlSize.Add(10);

                    arlColumnName.Add("FNAME");
                    arlColumnValue.Add(strFile);
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.NVarChar);
                    arlSize.Add(255);

                    arlColumnName.Add("FDESC");
                    arlColumnValue.Add("");
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.NVarChar);
                    arlSize.Add(500);

                    arlColumnName.Add("UID");
                    // The uploader's ID comes from the shared application setting object rather
                    // than from the request.
                    arlColumnValue.Add(clsAppSetting.ApplicationSetting.UserID);
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.Char);
                    arlSize.Add(6);

                    arlColumnName.Add("VERNOTE");
                    // Localized text for the current UI culture, as set in InitializeCulture.
                    arlColumnValue.Add(Resources.Resource.Original_file);
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.NVarChar);
                    arlSize.Add(255);

                    arlColumnName.Add("THUMBNAIL");
                    // nThumbSize and nPageCount keep their zero defaults unless the thumbnail
                    // helper runs; nPageCount is filled through its ref argument.
                    double nThumbSize = 0;
                    int? nPageCount = 0;
                    // Thumbnails, at 170 by 220, are only attempted for extensions the viewer
                    // helper accepts. Any other type stores NULL with size 0.
                    if (Common.CanOpenbyGDPictureViewer(Path.GetExtension(strCD)))
                    {
                        var arrThumbnail = Common.CreateThumbnailNew(Server.MapPath("~/Upload/" + strCD), 170, 220, ref nPageCount, 1);
                        if (arrThumbnail != null)
                        {
                            arlColumnValue.Add(arrThumbnail);
                            if ((object)arrThumbnail != DBNull.Value)
                            {
                                nThumbSize = arrThumbnail.Length;
                            }
                            else
                            {
                                nThumbSize = 0;
                            }
                        }
                        else
                        {
                            arlColumnValue.Add(DBNull.Value);
                            nThumbSize = 0;
                        }                       
                    }
                    else
                    {
                        arlColumnValue.Add(DBNull.Value);
                        nThumbSize = 0;
                    }

                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.VarBinary);
                    // The declared size for THUMBNAIL equals the thumbnail's byte length, for
                    // example 5,120 for a 5,120-byte image, and 0 when no thumbnail exists.
                    arlSize.Add(nThumbSize);

                    arlColumnName.Add("NOTES");
                    arlColumnValue.Add("");
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.NVarChar);
                    arlSize.Add(0);

                    arlColumnName.Add("LINKTO");
                    arlColumnValue.Add(DBNull.Value);
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.Char);
                    arlSize.Add(10);

                    arlColumnName.Add("PAGECOUNT");
                    // A page count of 0 means none was found, either because no thumbnail was made
                    // or because the helper reported none, and is stored as NULL.
                    if (nPageCount == null || nPageCount == 0)
                    {
                        arlColumnValue.Add(DBNull.Value);
                    }
                    else
                    {
                        arlColumnValue.Add(nPageCount);
                    }                  
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.Int);
                    arlSize.Add(4);

                    arlColumnName.Add("OCRFLAG");
                    // Example: "scan.pdf" upper-cases to ".PDF" and gets OCR.Import. "a.tif" and
                    // "a.tiff" get OCR.NotdoOCRImport. "a.docx" gets OCR.OtherThanPDF.
                    if (System.IO.Path.GetExtension(strCD.ToUpper(Common.getculture())) == ".PDF")
                    {
                        arlColumnValue.Add(OCR.Import);
                    }
                    else if (Path.GetExtension(strCD.ToUpper(Common.getculture())) == ".TIF" || Path.GetExtension(strCD.ToUpper(Common.getculture())) == ".TIFF")
                    {
                        arlColumnValue.Add(OCR.NotdoOCRImport);
                    }
                    else
                    {
                        arlColumnValue.Add(OCR.OtherThanPDF);
                    }
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.SmallInt);
                    arlSize.Add(2);

                    arlColumnName.Add("SECTIONID");
                    arlColumnValue.Add("");
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.Char);
                    arlSize.Add(10);

                    arlColumnName.Add("SEID");
                    // The new file takes the security ID of the folder row read above.
                    arlColumnValue.Add(tbFolderPermission.Rows[0]["SECURITYID"].ToString());
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.Char);
                    arlSize.Add(10);

                    arlColumnName.Add("ATID");
                    // When the folder's AUDITINHERIT is true, the file takes the folder's AUDITID;
                    // otherwise it gets the fixed audit ID written here.
                    if (Convert.ToBoolean(tbFolderPermission.Rows[0]["AUDITINHERIT"]))
                    {
                        arlColumnValue.Add(tbFolderPermission.Rows[0]["AUDITID"].ToString());
                    }
                    else
                    {
                        arlColumnValue.Add("AT00000001");
                    }
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.Char);
                    arlSize.Add(10);

                    arlColumnName.Add("USERPROFILEDECISION");
                    arlColumnValue.Add("1");
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.Char);
                    arlSize.Add(10);

                    arlColumnName.Add("PROFILEID");
                    arlColumnValue.Add(DBNull.Value);
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.Char);
                    arlSize.Add(6);

                    arlColumnName.Add("PROPERTYIDS");
                    arlColumnValue.Add(DBNull.Value);
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.VarChar);
                    arlSize.Add(1000);

                    arlColumnName.Add("PROPERTYVALS");
                    arlColumnValue.Add(DBNull.Value);
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.NVarChar);
                    arlSize.Add(1000);

                    arlColumnName.Add("CREATEDDATE");
                    arlColumnValue.Add(DBNull.Value);
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.DateTime);
                    arlSize.Add(8);

                    arlColumnName.Add("MODIFIEDDATE");
                    arlColumnValue.Add(DBNull.Value);
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.DateTime);
                    arlSize.Add(8);

                    arlColumnName.Add("ACCESSEDDATE");
                    arlColumnValue.Add(DBNull.Value);
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.DateTime);
                    arlSize.Add(8);

                    arlColumnName.Add("FILEID");
                    arlColumnValue.Add(DBNull.Value);
                    // FILEID is the single entry marked 3. It is sent as NULL, and the value the
                    // procedure hands back for it is what the page returns.
                    arlDBOperation.Add(3);
                    arlDataType.Add(SqlDbType.Char);
                    arlSize.Add(10);

                    //to add document
                    byte[] b = null;
                    // The whole saved file is read into memory so it can be stored in the DOCUMENT
                    // column and hashed below.
                    b = Common.GetBytesFromFile(Server.MapPath("~/Upload/" + strCD));                 

                    arlColumnName.Add("DOCUMENT");
                    arlColumnValue.Add(b);
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.VarBinary);
                    long lngSize = 0;
                    // A null read gives a declared size of 0. Otherwise, for example, a 2,048-byte
                    // file sets DOCUMENT's size to 2048 and also stores 2048 as FSIZE.
                    if (b != null)
                    {
                        lngSize = b.Length;
                    }
                    else
                    {
                        lngSize = 0;
                    }
                    arlSize.Add(lngSize);

                    arlColumnName.Add("FSIZE");
                    // FSIZE reuses the same byte count as a Float parameter.
                    arlColumnValue.Add(lngSize);
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.Float);
                    arlSize.Add(8);

                    arlColumnName.Add("DOCUMENTTYPE");
                    arlColumnValue.Add("0");
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.Char);
                    arlSize.Add(1);

                    arlColumnName.Add("BASEDATE");
                    arlColumnValue.Add(DBNull.Value);
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.DateTime);
                    arlSize.Add(8);

                    arlColumnName.Add("DISPOSITIONDATE");
                    arlColumnValue.Add(DBNull.Value);
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.DateTime);
                    arlSize.Add(8);

                    arlColumnName.Add("SERIESID");
                    arlColumnValue.Add(DBNull.Value);
                    arlDBOperation.Add(1);   
                    arlDataType.Add(SqlDbType.Char);
                    arlSize.Add(10);

                    arlColumnName.Add("CUSTFIELDIDS");
                    arlColumnValue.Add(DBNull.Value);
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.VarChar);
                    arlSize.Add(1000);

                    arlColumnName.Add("CUSTFIElDVALUES");
                    arlColumnValue.Add(DBNull.Value);
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.NVarChar);
                    arlSize.Add(1000);

                    arlColumnName.Add("HOLDTYPE");
                    arlColumnValue.Add(DBNull.Value);
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.VarChar);
                    arlSize.Add(0);

                    arlColumnName.Add("HOLDREASON");
                    arlColumnValue.Add(DBNull.Value);
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.NVarChar);
                    arlSize.Add(0);

                    arlColumnName.Add("VOLUME");
                    arlColumnValue.Add(DBNull.Value);
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.Float);
                    arlSize.Add(0);

                    arlColumnName.Add("FLAGID");
                    arlColumnValue.Add(DBNull.Value);
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.Int);
                    arlSize.Add(4);

                    arlColumnName.Add("WFID");
                    arlColumnValue.Add(DBNull.Value);
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.Char);
                    arlSize.Add(10);

                    arlColumnName.Add("HASHCODEB");
                    byte[] bHash;

                    // The upper-cased extension of the client's file name decides what gets
                    // hashed.
                    string extension = Path.GetExtension(Path.GetExtension(strFile)).ToUpper(Common.getculture());
                    if (extension == ".MSG" || extension == ".EML")
                    {
                        // For .MSG and .EML files the hash is taken over a message ID pulled from
                        // the bytes, not over the raw content. Two copies of the same message
                        // therefore hash alike even if their bytes differ.
                        string msgID = Common.GetMsgId(b, extension);
                        bHash = GalbeRio.ModMain.GetHash( ref msgID);
                    }
                    else
                    {
                        // All other files are hashed over their full byte content. The result is
                        // sent as an 8-byte Binary parameter.
                        bHash = GalbeRio.ModMain.GetHash(ref b);
                    }
                    arlColumnValue.Add(bHash);
                    arlDBOperation.Add(1);
                    arlDataType.Add(SqlDbType.Binary);
                    arlSize.Add(8);

                    try
                    {
                        // The insert runs inside an explicit transaction, so a failure rolls back
                        // whatever NEWFILE wrote.
                        objDBOpration.BeginTran();
                        objDBOpration.storeProcedureNonQuery("NEWFILE", arlColumnName, arlColumnValue, arlDBOperation, ref arlReturnValue, arlDataType, arlSize);
                        // Read before the commit, so a missing return value throws here and leads
                        // to the rollback path.
                        strResult = arlReturnValue[0].ToString();
                        objDBOpration.CommitTran();
                        // The lists are emptied only after a successful commit.
                        arlColumnName.Clear();
                        arlColumnValue.Clear();
                        arlDBOperation.Clear();
                        arlReturnValue.Clear();
                        arlDataType.Clear();
                        arlSize.Clear();
                    }
                    catch (Exception ex)
                    {
                        // Errors here are handled locally and not rethrown, so the outer catch
                        // never runs for a failed insert. The message becomes the response, and
                        // the error is also passed to Common.Error_Display.
                        objDBOpration.RollbackTran();
                        strResult = "Ex[Upload]: " + ex.Message;
                        Common.Error_Display(ex);
                    }
                    finally
                    {
                        // Runs on both success and failure: the connection is closed only if the
                        // helper still reports it open.
                        if (objDBOpration.blnConOpen)
                        {
                            objDBOpration.closeConnection();
                        }
                        //if the uploaded file exists then delete it
                        if (File.Exists(Server.MapPath("~/Upload/" + strCD)))
                        {
                            // Removing the staged upload is safe here because its bytes are
                            // already in the parameter list, or the insert has failed.
                            File.Delete(Server.MapPath("~/Upload/" + strCD));
                        }
                    }                
                }
            }
            catch (Exception ex)
            {
                // Reached for failures before the transaction, such as saving, the folder lookup,
                // the thumbnail, reading or hashing. It repeats the cleanup from the inner
                // finally.
                strResult = "Ex[Upload]: " + ex.Message;
                if (objDBOpration != null && objDBOpration.blnConOpen)
                {
                    objDBOpration.closeConnection();
                }
                // strCD is still null if the failure happened while building the name, and then
                // there is no file to delete.
                if (strCD != null && File.Exists(Server.MapPath("~/Upload/" + strCD)))
                {
                    File.Delete(Server.MapPath("~/Upload/" + strCD));
                }
                Common.Error_Display(ex);
            }            
            // Written once at the end on every path, so callers always get exactly one result
            // string.
            Response.Write(strResult);
        }
    }
}
