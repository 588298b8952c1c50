/*
 * Receives uploaded e-form files, saves them under the Upload folder, and records their names in
 * session under the decrypted form id. For each file, the stored name is the part of the "Header"
 * request header before '?' plus the file name. A second name is the part after '?' plus the
 * file's extension. Files whose names are blocked, or whose paths resolve outside Upload, are
 * skipped. Three session lists with matching indexes are extended and written back, and each saved
 * file is passed to UploadingUtils.RemoveFileWithDelay.
 */
using System;
using System.Web;
using System.IO;
using System.Collections;
using System.Web.SessionState;
using GalbeRio;

namespace EvlaVia.eForms
{
    /// <summary>
    /// Summary description for EFormFileUpload
    /// </summary>
    public class EFormFileUpload : IHttpHandler, IRequiresSessionState
    {
        public void ProcessRequest(HttpContext context)
        {
            // The decrypted eid is the suffix of the three session keys, so uploads for different
            // forms keep separate lists.
            var eid = ModMain.DecryptStringWeb(context.Request.QueryString["eid"], "");
            ArrayList alNames = new ArrayList();
            ArrayList alOriginalFilesNames = new ArrayList();
            ArrayList alOriginalNames = new ArrayList();
            HttpFileCollection fileCollection = context.Request.Files;

            foreach (string key in fileCollection)
            {
                HttpPostedFile uploadfile = fileCollection[key];
                // Empty file parts are ignored and add no entry to any list.
                if (uploadfile.ContentLength > 0)
                {

                    // For example, a header of "pre_?abc" with an upload "C:\x\report.pdf" gives
                    // "pre_report.pdf". Path.GetFileName drops any client-side folders.
                    string fileName = HttpContext.Current.Request.Headers["Header"].Split(new[] { '?' })[0] + Path.GetFileName(uploadfile.FileName);
                    if (IsBlockedFileName(fileName))
                    {
                        continue;
                    }

                    // The trailing separator is forced onto the folder path so the prefix test
                    // below cannot match a sibling folder such as "Upload2".
                    string strUploadDir = Path.GetFullPath(context.Server.MapPath("../Upload")).TrimEnd(Path.DirectorySeparatorChar) + Path.DirectorySeparatorChar;
                    string strFullPath = Path.GetFullPath(context.Server.MapPath(string.Format("{0}\\{1}", "../Upload", fileName)));
                    // Path.GetFullPath has already resolved any ".." segments, so a name that
                    // climbs out of Upload fails this prefix test and is skipped.
                    if (!strFullPath.StartsWith(strUploadDir, StringComparison.OrdinalIgnoreCase))
                    {
                        continue;
                    }

                    // When lists for this form already exist in session, new names are added to
                    // them. Otherwise they go into the fresh lists made above. The same index in
                    // all three lists describes the same file.
                    if (context.Session["FILESNAMES_" + eid] != null)
                    {
                        alNames = (ArrayList)context.Session["FILESNAMES_" + eid];
                        alOriginalFilesNames = (ArrayList)context.Session["ORIGINALFILESNAMES_" + eid];
                        alOriginalNames = (ArrayList)context.Session["ORIGINALNAMES_" + eid];

                        alNames.Add(fileName);
                        alOriginalNames.Add(Path.GetFileName(uploadfile.FileName));
                        // This entry is the header text after '?' plus the upload's extension.
                        // With "pre_?abc" and "report.pdf" it is "abc.pdf".
                        alOriginalFilesNames.Add(HttpContext.Current.Request.Headers["Header"].Split(new[] { '?' })[1] + Path.GetExtension(uploadfile.FileName));
                    }
                    else
                    {
                        alNames.Add(fileName);
                        alOriginalNames.Add(Path.GetFileName(uploadfile.FileName));
                        alOriginalFilesNames.Add(HttpContext.Current.Request.Headers["Header"].Split(new[] { '?' })[1] + Path.GetExtension(uploadfile.FileName));
                    }
                    uploadfile.SaveAs(strFullPath);

                    // Each saved file is handed to RemoveFileWithDelay with its name, full path
                    // and a delay argument of 60.
                    UploadingUtils.RemoveFileWithDelay(fileName, strFullPath, 60);
                }
            }
            // The lists are written back even when no file was accepted, so the keys then hold
            // whatever lists the loop ended with, empty ones if nothing was added.
            context.Session["FILESNAMES_" + eid] = alNames;
            context.Session["ORIGINALNAMES_" + eid] = alOriginalNames;
            context.Session["ORIGINALFILESNAMES_" + eid] = alOriginalFilesNames;

            context.Response.ContentType = "text/plain";
            try
            {
                // Response.End ends the request by throwing ThreadAbortException, and the empty
                // catch absorbs it.
                context.Response.End();
            }
            catch(Exception)
            { }
        }

        private static bool IsBlockedFileName(string name)
        {
            // Trailing dots and spaces are trimmed first, so "page.aspx." is checked as
            // "page.aspx". Any colon blocks the name outright. Everything else is decided by
            // Common.RunsOnServer on the trimmed name.
            string trimmed = name.TrimEnd('.', ' ');
            if (trimmed.IndexOf(':') >= 0)
            {
                return true;
            }
            return Common.RunsOnServer(trimmed);
        }

        public bool IsReusable
        {
            get
            {
                // Returning false makes ASP.NET create a new handler instance for each request.
                return false;
            }
        }
    }
}
