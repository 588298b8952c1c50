/*
 * Sends a stored file to the browser as an attachment. The id and name come from FID and FNAME, or
 * from a TOKENID row in SIGNREQUEST_TEMPTABLE, or from an FPATH file under ~/Upload, or from the
 * session's PREVFILEID and PREVFILENAME. Database bytes come from FILEVERSION when the id has 15
 * characters, and otherwise from CONTAINER or CHECKOUTFILELIST depending on DIGISIGN. The response
 * then gets a disposition header, a MIME type chosen from the name, a length and the raw bytes.
 */
using System;
using System.Data.SqlClient;
using System.Data;
using System.Web;
using DevExpress.Web;
using System.Web.UI;
using System.IO;
using System.Net.Mail;
using System.Text;
using DBOperation;
using System.Resources;

namespace EvlaVia
{
    public partial class pdfblob : System.Web.UI.Page
    {

        protected void Page_Load(object sender, EventArgs e)
        {

            clsSQLDBOperation DB = null;
            try
            {
                DB = new clsSQLDBOperation(Common.GetConnStr());
                DB.OpenConnection();

                string fileid="", filename="";
                if (string.IsNullOrEmpty(Request["FID"]))
                {
                    if (!string.IsNullOrEmpty(Request["TOKENID"]))
                    {
                        DataTable dt = DB.cmdDataTable(@"SELECT [TOKEN],[MODE],[FILEIDS],[USERID],[RCPTEMAIL],[RCPTNAME],[RCPTCOLOR],[FILENAMES] FROM [SIGNREQUEST_TEMPTABLE] WHERE TOKEN='" + Request["TOKENID"].ToString().Replace("'", "''") + "'");
                                    
                        if (dt.Rows.Count > 0)
                        {
                            // FILEIDS is used whole as one id; an unknown token leaves both id and
                            // name empty.
                            fileid = dt.Rows[0]["FILEIDS"].ToString();
                            filename = Convert.ToString(DB.cmdExecuteScalar(@"SELECT FILENAME FROM CONTAINER WHERE FILEID='" + fileid.Replace("'", "''") + "'", false));
                        }
                    }
                    else if (!string.IsNullOrEmpty(Request["FPATH"]))
                    {
                        filename = Path.GetFileName(Request["FPATH"].ToString());
                        fileid = "";
                    }
                    else
                    {
                        fileid = HttpContext.Current.Session["PREVFILEID"].ToString();
                        filename = HttpContext.Current.Session["PREVFILENAME"].ToString();
                    }
                }
                else
                {
                    fileid = Request["FID"].Trim();
                    filename = Request["FNAME"].Trim();
                }

                byte[] bytearraydata = null;

                DataTable dt1 = new DataTable();

                if (!string.IsNullOrEmpty(Request["FPATH"]))
                {
                    // A path that Common.IsInFolder does not place under ~/Upload ends in
                    // FileNotFoundException with the resource message, handled by the outer catch.
                    if (!Common.IsInFolder(Server.MapPath("~/Upload"), Request["FPATH"].ToString()))
                    {
                        throw new FileNotFoundException(Resources.Resource.FileNotExist);
                    }
                    bytearraydata = File.ReadAllBytes(Request["FPATH"].ToString());
                }
                else
                {
                    // A 15-character id is a version id whose first 10 characters are the
                    // container's FILEID, e.g. "ABCDEFGHIJ12345" joins CONTAINER row "ABCDEFGHIJ".
                    if (fileid.Length == 15)
                    {
                        dt1 = DB.cmdDataTable(@"SELECT F.DOCUMENT , C.FILENAME FROM FILEVERSION F, CONTAINER C WHERE SUBSTRING(F.FILEID,1,10)=C.FILEID AND F.FILEID='" + fileid.Substring(0, 15).Replace("'", "''") + "'");
                       
                    }
                    else
                    {
                        // With no DIGISIGN the file comes from CONTAINER, skipping DOCUMENTTYPE
                        // '1'. With "1" it comes from CHECKOUTFILELIST, and any other value leaves
                        // dt1 empty.
                        if (string.IsNullOrEmpty(Request["DIGISIGN"])) //LOAD FORM FILE OR SIGN REQUEST FILES
                        {
                            dt1 = DB.cmdDataTable(@"SELECT FILENAME,DOCUMENT FROM CONTAINER WHERE FILEID='" + fileid.Replace("'", "''") + "' AND DOCUMENTTYPE <> '1'");
                        }
                        else if (Request["DIGISIGN"].ToString() == "1") //LOAD FOR SIGN CONFIRM FILE
                        {
                            dt1 = DB.cmdDataTable(@"SELECT FILEID,DOCUMENT FROM CHECKOUTFILELIST WHERE FILEID='" + fileid.Replace("'", "''") + "'");
                        }
                    }
                }

                DB.closeConnection();
                // Nulling DB after closing it means the catch only closes a connection when the
                // failure came earlier.
                DB = null;

             
                Response.Clear();
                // Unbuffered, so the bytes go to the client as they are written.
                Response.Buffer = false;
                // The name is URL-encoded, and the '+' that encoding gives for spaces is turned
                // back into spaces.
                Response.AddHeader("content-disposition", string.Format("attachment;filename=\"{0}\"", HttpUtility.UrlEncode(Path.GetFileName(filename).ToString().Replace("#", "%23")), Encoding.GetEncoding("ISO-8859-1")).ToString().Replace('+', ' '));
                Response.Charset = "";
                Response.ContentType = Common.GetMimeType(Path.GetFileName(filename).ToString());

                // Database bytes replace any read from disk; on the FPATH route dt1 has no rows,
                // so the disk bytes stay.
                if (dt1.Rows.Count > 0)
                {
                    bytearraydata = (byte[])dt1.Rows[0]["DOCUMENT"];
                }
                dt1.Dispose();
                try
                {
                    // If no source gave bytes, the array is null: this throws and the error is
                    // displayed, and the write below then throws into the outer catch.
                    Response.AddHeader("Content-Length", bytearraydata.GetLength(0).ToString());
                }
                catch (Exception ex)
                {
                    Common.Error_Display(ex);
                }

                Response.OutputStream.Write(bytearraydata, 0, bytearraydata.GetLength(0));
                Response.Flush();
                Response.Close();

            }
            catch (Exception ex)
            {
                if (DB != null)
                {
                    DB.closeConnection();
                }
                Common.Error_Display(ex);
            }

        }
    }
}
