/*
 * Previews a stored document by writing its bytes from the database into a new Temp subfolder,
 * then pointing an iframe at an address made of the PreviewHost setting followed by that file's
 * public URL. FileDetails picks the query by ID length: a 15-character ID reads a version row
 * joined to its container, and any other length reads the container row. The written file is
 * handed to UploadingUtils for delayed removal.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Data;
using System.IO;
using System.Configuration;
using System.Globalization;
using System.Threading;

namespace EvlaVia
{
    public partial class MelranexPreview : System.Web.UI.Page
    {
        #region Language Selection

        protected override void InitializeCulture()
        {
            // Language Selection
            System.Globalization.CultureInfo newCulture = new System.Globalization.CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentCulture = newCulture;
            Thread.CurrentThread.CurrentUICulture = newCulture;
            base.InitializeCulture();
        }

        #endregion

        // Database related objects
		// Instantiate Database related objects
		DBOperation.clsSQLDBOperation objDB;
	

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // Check if user is valid  
                Common.CheckUserLogin();

                // A new GUID folder per request keeps two previews of files with the same name
                // from overwriting each other; its trailing slash separates folder and file name
                // in the iframe URL.
                string DirectoryPath = Guid.NewGuid().ToString() + '/';
                System.IO.Directory.CreateDirectory(Server.MapPath("Temp/" + DirectoryPath));              

                DataTable dtFileDetail = FileDetails(Request["FID"]);

                if (dtFileDetail != null && dtFileDetail.Rows.Count > 0)
                {
                    byte[] bytFileContent = (byte[])dtFileDetail.Rows[0]["DOCUMENT"];
                    FileStream objFileStream = new FileStream(Server.MapPath("Temp/" + DirectoryPath + "/" + dtFileDetail.Rows[0]["FILENAME"].ToString()), FileMode.Create);
                    objFileStream.Seek(0, SeekOrigin.Begin);
                    objFileStream.Write(bytFileContent, 0, bytFileContent.Length);
                    objFileStream.Close();
                    UploadingUtils.RemoveFileWithDelay(DirectoryPath, Server.MapPath("Temp/" + DirectoryPath + "/" + dtFileDetail.Rows[0]["FILENAME"].ToString()), 60);   // the preview host has fetched it by then

                    MyIframe.Attributes.Add("src", ConfigurationManager.AppSettings["PreviewHost"] + Request.Url.GetLeftPart(UriPartial.Authority) + Request.ApplicationPath.TrimEnd('/') + "/Temp/" + DirectoryPath + dtFileDetail.Rows[0]["FILENAME"].ToString() + "&embedded=true");     
                }                
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }            
        }

        /// <summary>
        /// Get File ' Name and Document Details
        /// </summary>
        protected DataTable FileDetails(string FileID)
        {
            try
            {
                objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();

                // For a 15-character ID, the first 10 characters match the container's FILEID
                // through SUBSTRING(F.FILEID,1,10), and the full ID selects the version row;
                // Substring(0, 15) keeps the whole ID. Single quotes are doubled so the value
                // stays inside the SQL string literal.
                if (FileID.Length == 15)
                {
                    //  last 5 character is Version No in file id.
                    return (objDB.cmdDataTable("SELECT F.DOCUMENT , C.FILENAME FROM FILEVERSION F, CONTAINER C WHERE SUBSTRING(F.FILEID,1,10)=C.FILEID AND F.FILEID='" + FileID.Substring(0, 15).Replace("'", "''") + "'"));
                }
                else
                {
                    return (objDB.cmdDataTable("SELECT FILENAME,DOCUMENT FROM CONTAINER WHERE FILEID='" + FileID.Replace("'", "''") + "'"));
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return null;
            }
            finally
            {
                // finally runs after either return, so the connection is closed both when the
                // query succeeds and when the catch returns null.
                objDB.closeConnection(); objDB.Dispose();
            }
        }
    }
}
