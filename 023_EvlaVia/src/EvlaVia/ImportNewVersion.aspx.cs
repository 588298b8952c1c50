/*
 * Accepts an uploaded file as a new version of an existing stored file, whose ID arrives in the
 * FID request field. The upload handler checks the user's rights and saves the upload to a
 * temporary file under ~/Upload. It reads that file back into bytes, builds an optional first-page
 * thumbnail, and passes everything to the IMPORTNEWFILEVERSION stored procedure. Parameters are
 * built as parallel ArrayLists aligned by position, and the temporary file is deleted whatever the
 * outcome.
 */
using System;
using System.Configuration;
using System.Data;
using System.Globalization;
using System.IO;
using System.Threading;
using DBOperation;
using DevExpress.Web;


namespace EvlaVia
{
    public partial class ImportNewVersion : System.Web.UI.Page
    {
        /// <summary>
        /// Both formatting culture and UI culture come from the LNCulture app setting. Passing
        /// false ignores the user's own overrides of the machine culture, and the cultures are set
        /// before base.InitializeCulture runs.
        /// </summary>
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // Only the login check runs on load; all import work happens in the upload
                // callback.
                Common.CheckUserLogin(false);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        protected void UCheckInFile_FileUploadComplete(object sender, FileUploadCompleteEventArgs e)
        {
            // A GUID in "N" form (32 hex digits) is put before the file name, so uploads with the
            // same name get different temporary files; this name is used again to read and delete
            // the file.
            String strTempName = Guid.NewGuid().ToString("N") + Path.GetFileName(e.UploadedFile.FileName);
            String strName = e.UploadedFile.FileName;
            try
            {

                String strFileId = Request["FID"].Trim();

                // Either the overwrite-and-delete right or the create-version right on the target
                // file is enough.
                if (Common.FileFolderRight(strFileId, RIGHT.OVERWRITEANDDELETE, null) || Common.FileFolderRight(strFileId, RIGHT.CREATEVERSION, null))
                {
                    e.UploadedFile.SaveAs(Server.MapPath("~/Upload/" + strTempName));


                    // The stored name keeps the base name from FName but takes the uploaded file's
                    // extension; for example, FName "Report.docx" with upload "scan.pdf" gives
                    // "Report.pdf".
                    String fileName = Path.GetFileNameWithoutExtension(Request["FName"].Trim().ToString()) + Path.GetExtension(strName);

                    clsSQLDBOperation objDB = new clsSQLDBOperation(Common.GetConnStr());

                    // The first five lists are read by position. Each parameter adds exactly one
                    // entry to name, value, type, size and direction, in any order within its
                    // block, so one missed Add shifts every later parameter.
                    System.Collections.ArrayList strParamName = new System.Collections.ArrayList();
                    System.Collections.ArrayList strParamValue = new System.Collections.ArrayList();
                    System.Collections.ArrayList SQLDataType = new System.Collections.ArrayList();
                    System.Collections.ArrayList iSize = new System.Collections.ArrayList();
                    System.Collections.ArrayList ParamType = new System.Collections.ArrayList();
                    System.Collections.ArrayList errMessage = new System.Collections.ArrayList();

                    strParamName.Add("SRCFILEID");
                    strParamValue.Add(Request["FID"].Trim().ToString());
                    SQLDataType.Add(SqlDbType.Char);
                    iSize.Add(10);
                    ParamType.Add((int)ParameterType.ntInput);

                    strParamName.Add("CURRENTUSER");
                    strParamValue.Add(clsAppSetting.ApplicationSetting.UserID);
                    SQLDataType.Add(SqlDbType.Char);
                    iSize.Add(6);
                    ParamType.Add((int)ParameterType.ntInput);

                    strParamName.Add("SAVEASEXTNAME");
                    strParamValue.Add(fileName);
                    ParamType.Add((int)ParameterType.ntInput);
                    SQLDataType.Add(SqlDbType.NVarChar);
                    iSize.Add(255);


                    strParamName.Add("SAVEASDOCUMENT");
                    byte[] filearray = null;


                    // The document bytes are read back from the temporary file; their length
                    // becomes the parameter size, or 0 when nothing was read.
                    filearray = Common.GetBytesFromFile(System.Web.HttpContext.Current.Server.MapPath("~/Upload/" + strTempName));
                    strParamValue.Add(filearray);
                    SQLDataType.Add(SqlDbType.VarBinary);
                    long liLength = 0;
                    if (filearray != null)
                    {
                        liLength = filearray.Length;
                    }
                    else
                    {
                        liLength = 0;
                    }
                    iSize.Add(liLength);
                    ParamType.Add((int)ParameterType.ntInput);


                    strParamName.Add("THUMB");
                    double strThumbNailSize = 0;
                    int? pageCountOUTPUT = 0;

                    // Thumbnails are made only for extensions the viewer can open; other files
                    // send DBNull with size 0 and a page count of 0.
                    if (Common.CanOpenbyGDPictureViewer(Path.GetExtension(strTempName)))
                    {
                        // Renders page 1 at 170 by 220. pageCountOUTPUT is passed by ref, and its
                        // value afterwards is sent as PGCOUNT.
                        byte[] FirstPageStream = Common.CreateThumbnailNew(System.Web.HttpContext.Current.Server.MapPath("~/Upload/" + strTempName), 170, 220, ref pageCountOUTPUT, 1);

                        if (FirstPageStream != null)
                        {

                            strParamValue.Add(FirstPageStream);
                            if ((object)FirstPageStream != System.DBNull.Value)
                            {
                                strThumbNailSize = FirstPageStream.Length;
                            }
                            else
                            {
                                strThumbNailSize = 0;
                            }
                        }
                        else
                        {
                            strParamValue.Add(System.DBNull.Value);
                            strThumbNailSize = 0;
                        }
                    }
                    else
                    {
                        strParamValue.Add(System.DBNull.Value);
                    }

                    SQLDataType.Add(SqlDbType.VarBinary);
                    iSize.Add(strThumbNailSize);
                    ParamType.Add((int)ParameterType.ntInput);

                    strParamName.Add("PGCOUNT");
                    strParamValue.Add(pageCountOUTPUT);
                    ParamType.Add((int)ParameterType.ntInput);
                    SQLDataType.Add(SqlDbType.Int);
                    iSize.Add(4);



                    strParamName.Add("VERNOTE");
                    strParamValue.Add(TxtCheckInVersionNotes.Text.Trim());
                    ParamType.Add((int)ParameterType.ntInput);
                    SQLDataType.Add(SqlDbType.NVarChar);
                    iSize.Add(255);

                    // The connection opens only after all parameters are ready, and the inner
                    // finally closes it even if the procedure throws.
                    objDB.OpenConnection();
                    try
                    {
                        objDB.storeProcedureNonQuery("IMPORTNEWFILEVERSION", strParamName, strParamValue, ParamType, ref errMessage, SQLDataType, iSize);
                    }
                    finally
                    {
                        objDB.closeConnection();
                    }
                }
                else
                {
                    // Without either right, the upload is marked invalid and message A49 is
                    // returned to the client in the callback data.
                    e.IsValid = false;
                    e.CallbackData = Resources.messages.A49;
                }
            }

            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                // Runs on success, denial and error alike; on denial the file was never saved, so
                // the Exists check skips the delete.
                String strTempPath = Server.MapPath("~/Upload/" + strTempName);
                if (File.Exists(strTempPath))
                {
                    File.Delete(strTempPath);
                }
            }
        }
    }
}
