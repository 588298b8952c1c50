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
            context.Session["DRAGFILE"] = null;
            HttpFileCollection files = context.Request.Files;
            foreach (string key in files)
            {
                HttpPostedFile postedFile = files[key];
                if (postedFile.ContentLength > 0)
                {
                    string fileName = Guid.NewGuid().ToString("N") + Path.GetFileName(postedFile.FileName);
                    // Other files keep their extension: the import reads the document type and thumbnail from it.
                    if (Array.IndexOf(new[] { ".asax", ".ascx", ".ashx", ".asmx", ".asp", ".aspx", ".axd", ".config", ".cshtml", ".rem", ".soap", ".svc", ".vbhtml" }, Path.GetExtension(fileName).ToLowerInvariant()) >= 0)
                        fileName += ".upload";
                    string strMapPath = context.Server.MapPath(string.Format(@"{0}\{1}", "Upload", fileName));
                    postedFile.SaveAs(strMapPath);
                    UploadingUtils.RemoveFileWithDelay(fileName, strMapPath, 60);

                    if (strFileName == "")
                    {
                        strFileName = Path.GetFileName(postedFile.FileName) + "|" + strMapPath + "|" + Guid.NewGuid().ToString() + "♠";

                    }
                    else
                    {
                        strFileName = strFileName + Path.GetFileName(postedFile.FileName) + "|" + strMapPath + "|" + Guid.NewGuid().ToString() + "♠";
                    }
                }
            }

            if (strFileName.EndsWith("♠"))
            {
                strFileName = strFileName.Substring(0, strFileName.Length - 1);
            }

            context.Session["DRAGFILE"] = strFileName;
            context.Response.ContentType = "text/plain";
            context.Response.Write(strFileName);
            HttpContext.Current.ApplicationInstance.CompleteRequest();
        }

        public bool IsReusable
        {
            get
            {
                return false;
            }
        }
    }
}
