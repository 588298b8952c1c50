/*
 * Handles application, request and session events for the site. At start it registers the REST
 * service route and empties the EmailImages, Upload/Attachment and Temp folders. Each folder has
 * its own try, so one failure neither stops the others nor aborts startup. It then hooks document
 * auto-saving, sets GalbeRio flags and calls Main.Application_Start. Every request gets a fixed
 * set of security headers. Each page request gets its theme from a "theme" cookie during PreInit.
 * Session end tells listeners and logs the session out, and application end closes all open office
 * documents.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.SessionState;
using System.Web.Routing;
using System.ServiceModel.Activation;

using DevExpress.Web;

namespace EvlaVia
{
    public class Global : System.Web.HttpApplication
    {
        protected void Application_Start(object sender, EventArgs e)
        {

            RegisterRoutes(RouteTable.Routes);
            try
            {
                // MapPath resolves the folder relative to the application root.
                string _EMAILIAGE_PATH = HttpContext.Current.Server.MapPath("EmailImages");
                if (System.IO.Directory.Exists(_EMAILIAGE_PATH) == true)
                {
                    // True keeps the folder itself and deletes only what is in it.
                    DeleteFolder(_EMAILIAGE_PATH, true);
                }
            }
            catch (Exception Ex)
            {
            }


            try
            {
                string _ATTACHMENT_PATH = System.IO.Path.Combine(HttpContext.Current.Server.MapPath("Upload"), "Attachment");
                if (System.IO.Directory.Exists(_ATTACHMENT_PATH) == true)
                {
                    DeleteFolder(_ATTACHMENT_PATH, true);
                }
            }
            catch (Exception Ex)
            {
            }



            try
            {
                string _TEMP_PATH =  HttpContext.Current.Server.MapPath("Temp");
                if (System.IO.Directory.Exists(_TEMP_PATH) == true)
                {
                    DeleteFolder(_TEMP_PATH, true);
                }
            }
            catch (Exception Ex)
            {
            }

           

            DevExpress.Web.Office.DocumentManager.AutoSaving += DocumentManager_AutoSaving;

            DevExpress.Web.ASPxWebControl.BackwardCompatibility.DataControlAllowReadUnlistedFieldsFromClientApiDefaultValue = true;
            // a web server has no desktop: GalbeRio logs its errors instead of showing them in message boxes
            GalbeRio.ModMain.show_error = false;
            // the file kinds the preview panel shows (GalbeRio's CanOpenbyDevExpress reads them)
            GalbeRio.ModMain.FillGDPictureSupoortedExtensions();
            // Runs last, after the folders are cleared and the document and GalbeRio settings are
            // in place.
            EvlaVia.Main.Application_Start();
        }

        protected void DeleteFolder(string dirName, bool DonotDelete)
        {
            try
            {
                // Deletes specified folder and all its contents.
                // If DonotDelete = true, Deletes only the contents of the folder (and not the folder itself).

                if (dirName.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()))
                    dirName += System.IO.Path.DirectorySeparatorChar;

                string[] sList;

                // GetFileSystemEntries returns both files and subfolders, which the loop tells
                // apart below.
                sList = System.IO.Directory.GetFileSystemEntries(dirName);

                foreach (string f in sList)
                {
                    if (System.IO.Directory.Exists(f))
                    {
                        // Subfolders are always removed whole (false), whatever the caller asked
                        // for the top folder.
                        DeleteFolder(f, false);
                    }
                    else
                    {
                        if (System.IO.File.Exists(f))
                        {
                            // Resetting attributes to Normal clears read-only flags, which would
                            // otherwise make File.Delete fail.
                            System.IO.File.SetAttributes(f, System.IO.FileAttributes.Normal);
                            System.IO.File.Delete(f);
                        }
                    }
                }

                if (DonotDelete == false)
                {
                    System.IO.DirectoryInfo objDir = new System.IO.DirectoryInfo(dirName);
                    objDir.Attributes = System.IO.FileAttributes.Normal;
                    // Directory.Delete without recursion only succeeds because the loop has
                    // already emptied the folder. If a nested call fails, its own catch swallows
                    // the error: that subfolder stays and the parent's loop goes on with the next
                    // entry.
                    System.IO.Directory.Delete(dirName);
                }
            }
            catch (Exception)
            {
            }
        }

        protected void Application_BeginRequest(Object sender, EventArgs e)
        {

            // Added at the start of each request, before any handler writes to the response.
            Response.AddHeader("X-Frame-Options", "SAMEORIGIN");
            Response.AddHeader("X-Xss-Protection", "1; mode=block");
            Response.AddHeader("X-Content-Type-Options", "nosniff");
            Response.AddHeader("X-Permitted-Cross-Domain-Policies", "none");
            Response.AddHeader("Referrer-Policy", "no-referrer");
            Response.AddHeader("Permissions-Policy", "accelerometer=(), camera=(), geolocation=(), gyroscope=(), magnetometer=(), microphone=(), payment=(), usb=()");
            // 31536000 seconds is 365 days, so browsers keep to HTTPS for a year, subdomains
            // included.
            Response.AddHeader("Strict-Transport-Security", "max-age=31536000;includeSubDomains");
        }


        protected void Application_AuthenticateRequest(Object sender, EventArgs e)
        {
        }

        protected void Application_Error(Object sender, EventArgs e)
        {
        }

        protected void Session_End(Object sender, EventArgs e)
        {
            // Listeners are told of the ended session before Main logs it out.
            Common.RaiseSessionKillEvent(Session.SessionID);
            EvlaVia.Main.LogOut_Session(Session.SessionID);
        }

        protected void Application_End(Object sender, EventArgs e)
        {
            DevExpress.Web.Office.DocumentManager.CloseAllDocuments();
        }

        protected void Application_PreRequestHandlerExecute(object sender, EventArgs e)
        {
            // Not every handler is a Page (the REST service route is not), so only pages get the
            // theme hooks.
            System.Web.UI.Page page = HttpContext.Current.CurrentHandler as System.Web.UI.Page;

            if (page != null)
            {
                // A page's Theme can only be set up to PreInit, so the theme is applied there and
                // not in Page_Load.
                page.PreInit += new EventHandler(page_PreInit);
                // Mono's ScriptManager writes its Sys.Application.initialize() into the block of the page's startup scripts
                // (which the code ends without ";"): a line break after the page's own keeps that block valid
                page.PreRenderComplete += (s, a) => { if (System.Web.UI.ScriptManager.GetCurrent(page) != null) page.ClientScript.RegisterStartupScript(typeof(Global), "EndOfPageScripts", "\n", true); };

            }
        }

        void page_PreInit(object sender, EventArgs e)
        {
            System.Web.UI.Page page = HttpContext.Current.CurrentHandler as System.Web.UI.Page;

            // With a theme cookie, its value drives both the DevExpress global theme and the
            // ASP.NET page theme. Otherwise MetropolisBlue is used and written back as a cookie,
            // so later requests take the first branch.
            if (page != null && (page.Request.Cookies["theme"] != null))
            {
                ASPxWebControl.GlobalTheme = page.Request.Cookies["theme"].Value.ToString();
                page.Theme = page.Request.Cookies["theme"].Value;
            }
            else
            {
                HttpCookie cookie = new HttpCookie("theme", "MetropolisBlue");
                HttpContext.Current.Response.Cookies.Add(cookie);
                ASPxWebControl.GlobalTheme = "MetropolisBlue";
                page.Theme = "MetropolisBlue";
            }
        }


        private void RegisterRoutes(RouteCollection routes)
        {
            // Serves RESTMelranex.Melranex through WCF's WebServiceHostFactory under the
            // "MelranexAPI" path.
            routes.Add(new ServiceRoute("MelranexAPI", new WebServiceHostFactory(), typeof(RESTMelranex.Melranex)));
        }
        private static void DocumentManager_AutoSaving(DevExpress.Web.Office.IDocumentInfo documentInfo, DevExpress.Web.Office.DocumentSavingEventArgs e)
        {
            // Only modified documents whose id starts with "FL" are saved. All others are left to
            // the DocumentManager alone.
            if (documentInfo.Modified == true && documentInfo.DocumentId.StartsWith("FL") == true)
            {
                using (System.IO.MemoryStream ms = new System.IO.MemoryStream())
                {
                    // GetType() equality matches the exact class only, not a subclass. A document
                    // of neither type reaches SaveDocumentToDB with an empty stream.
                    if (documentInfo.GetType() == typeof(DevExpress.Web.Office.RichEditDocumentInfo))
                    {
                        DevExpress.Web.Office.RichEditDocumentInfo richeditDoc = documentInfo as DevExpress.Web.Office.RichEditDocumentInfo;
                        richeditDoc.SaveCopy(ms, richeditDoc.DocumentFormat);


                    }
                    else if (documentInfo.GetType() == typeof(DevExpress.Web.Office.SpreadsheetDocumentInfo))
                    {
                        DevExpress.Web.Office.SpreadsheetDocumentInfo spreadsheetDoc = documentInfo as DevExpress.Web.Office.SpreadsheetDocumentInfo;
                        spreadsheetDoc.SaveCopy(ms, spreadsheetDoc.DocumentFormat);

                    }
                    // SaveCopy leaves the stream positioned at its end, so it is rewound so the
                    // database save reads from the first byte.
                    ms.Seek(0, System.IO.SeekOrigin.Begin);
                    Common.SaveDocumentToDB(documentInfo.DocumentId, ms);
                }
            }
        }
    }
}
