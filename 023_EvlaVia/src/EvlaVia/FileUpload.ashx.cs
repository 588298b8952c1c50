/*
 * Receives posted files, saves each non-empty one into the site's Upload folder and reports them
 * back to the caller. Each saved file is described by its original name, server path and a new
 * GUID joined by '|', and entries are separated by '♠'. The same string is stored in
 * Session["DRAGFILE"] and returned as the plain-text response.
 */
using System;
using System.IO;
using System.Web;
using System.Web.SessionState;

namespace EvlaVia
{
    public class FileUpload : IHttpHandler, IRequiresSessionState
    {
        public void ProcessRequest(HttpContext context)
        {
            string strFileName = "";
            // The session entry is cleared first, so if saving throws part way through, the
            // session no longer holds an earlier list.
            context.Session["DRAGFILE"] = null;
            HttpFileCollection files = context.Request.Files;
            foreach (string key in files)
            {
                HttpPostedFile postedFile = files[key];
                // Empty parts are skipped, so they get no entry in the result.
                if (postedFile.ContentLength > 0)
                {
                    string fileName = Common.UploadName(postedFile.FileName);
                    string strMapPath = context.Server.MapPath(string.Format(@"{0}\{1}", "Upload", fileName));
                    postedFile.SaveAs(strMapPath);
                    // Removal of the saved copy is scheduled through UploadingUtils with a delay
                    // argument of 60.
                    UploadingUtils.RemoveFileWithDelay(fileName, strMapPath, 60);

                    if (strFileName == "")
                    {
                        // Path.GetFileName drops any client folder path that a browser sends along
                        // with the name.
                        strFileName = Path.GetFileName(postedFile.FileName) + "|" + strMapPath + "|" + Guid.NewGuid().ToString() + "♠";

                    }
                    else
                    {
                        strFileName = strFileName + Path.GetFileName(postedFile.FileName) + "|" + strMapPath + "|" + Guid.NewGuid().ToString() + "♠";
                    }
                }
            }

            // The trailing separator is dropped, so two files give
            // "a.pdf|path|guid♠b.txt|path|guid".
            if (strFileName.EndsWith("♠"))
            {
                strFileName = strFileName.Substring(0, strFileName.Length - 1);
            }

            context.Session["DRAGFILE"] = strFileName;
            context.Response.ContentType = "text/plain";
            context.Response.Write(strFileName);
            HttpContext.Current.ApplicationInstance.CompleteRequest();
        }

        /// <summary>
        /// Returning false makes ASP.NET create a new handler instance for each request.
        /// </summary>
        public bool IsReusable
        {
            get
            {
                return false;
            }
        }
    }
}
