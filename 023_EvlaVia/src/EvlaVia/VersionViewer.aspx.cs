/*
 * Shows the versions of one file in a grid, with export to several formats and a page method for
 * share-link checks. The first load keeps the first 10 characters of FID in ViewState, loads the
 * versions through ClsVersions.GetFileVersions and caches the result in Session VersionData. Later
 * postbacks reload that list when their event argument is "RefreshVersions" or contains
 * "DeleteVersion". The DataBinding and export handlers rebind from the Session cache instead of
 * querying again. HtmlRowCreated picks each row's flag image from FLAGIMAGEID, and chkShare, a
 * static WebMethod, checks or deletes SHARELINK rows and answers with status strings.
 */
using System;
using System.DirectoryServices.ActiveDirectory;
using System.Configuration;
using System.Data;
using System.Threading;
using DBOperation;
using System.Web.Services;
using System.Web.UI;
using JalraVex;
using System.Linq;
using System.Globalization;
using DevExpress.Web;
using DevExpress.XtraPrinting;

namespace EvlaVia
{
    public partial class VersionViewer : System.Web.UI.Page
    {
        protected System.Web.UI.HtmlControls.HtmlForm form1;
        protected ScriptManager ScriptManager1;
        protected UpdatePanel UPVersions;
        protected ASPxMenu ToolBarMain;
        protected ASPxMenu mnuExporter;
        protected ASPxGridViewExporter exporter;
        protected ASPxGridView GrdMain;
        protected ASPxPopupMenu popVersion;
        protected ASPxPopupControl WinVersionNotes;
        protected PopupControlContentControl PopupControlContentControl6;
        protected ASPxPopupControl GeneralWindowNoRefresh;
        protected PopupControlContentControl PopupControlContentControl5;
        protected ASPxPopupControl WinMessage;
        protected PopupControlContentControl PopupControlContentControl9;
        protected ASPxPopupControl GeneralWindowSharedLink;
        protected PopupControlContentControl PopupControlContentControl18;

        protected override void InitializeCulture()
        {
            // Same culture setup as the notes page: both cultures come from LNCulture, with user
            // overrides ignored.
            System.Threading.Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            
            base.InitializeCulture();
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);

                if (!IsPostBack)
                {
                    // Only the first 10 characters of the trimmed FID are kept, e.g.
                    // "ABCDEFGHIJ0002" becomes "ABCDEFGHIJ". A missing FID or one shorter than 10
                    // characters throws and lands in the catch below.
                    ViewState["FileID"] = Request["FID"].Trim().Substring(0, 10);
                    GrdMain.ControlStyle.BackColor = System.Drawing.Color.White;

                    using (ClsVersions versions = new ClsVersions())
                    {
                        // The returned data stays assigned to the grid after the ClsVersions
                        // instance is disposed at the end of the using block.
                        this.GrdMain.DataSource = versions.GetFileVersions(ViewState["FileID"].ToString());
                    }

                    // This cache is what GrdVersionViewer_DataBinding and mnuExporter_ItemClick
                    // bind from on later requests.
                    Session["VersionData"] = this.GrdMain.DataSource;

                    this.GrdMain.DataBind();

                    ((GridViewDataColumn)GrdMain.Columns["ICON"]).DataItemTemplate = new FolderTemplate();
                }
                else
                {
                    // postEventArgumentID is the name of the __EVENTARGUMENT form field; the
                    // client posts "RefreshVersions" there to reload the list.
                    if (Request[postEventArgumentID] == "RefreshVersions")
                    {
                        using (ClsVersions versions = new ClsVersions())
                        {
                            this.GrdMain.DataSource = versions.GetFileVersions(ViewState["FileID"].ToString());
                        }

                        Session["VersionData"]                  = this.GrdMain.DataSource;
                        GrdMain.ControlStyle.BackColor = System.Drawing.Color.White;

                        this.GrdMain.DataBind();
                        // Update makes the update panel re-render during the partial postback.
                        UPVersions.Update();
                        ((GridViewDataColumn)GrdMain.Columns["ICON"]).DataItemTemplate = new FolderTemplate();
                        // Clearing both the server selection and the client variable
                        // SelectedFileID leaves no row marked as chosen after the reload.
                        GrdMain.Selection.UnselectAll();
                        ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "SelectedFileID = '';", true);
                    }
                    else if (Request[postEventArgumentID].Contains("DeleteVersion"))
                    {
                        // The argument has the form "DeleteVersion#first##second". Removing the
                        // prefix and splitting on "##" gives the two values passed to
                        // DeleteVersion, e.g. "DeleteVersion#X##Y" becomes ["X", "Y"].
                        string[] obForVersion = Request[postEventArgumentID].Replace("DeleteVersion#", "").Split(new[] { "##" }, StringSplitOptions.None);

                        using (ClsVersions versions = new ClsVersions())
                        {
                            versions.DeleteVersion(obForVersion[0], obForVersion[1]);
                            // The list is reloaded with the same ClsVersions instance, so the grid
                            // and the cache reflect the deletion.
                            this.GrdMain.DataSource = versions.GetFileVersions(ViewState["FileID"].ToString());
                        }

                        Session["VersionData"] = this.GrdMain.DataSource;
                        GrdMain.ControlStyle.BackColor = System.Drawing.Color.White;

                        this.GrdMain.DataBind();
                        ((GridViewDataColumn)GrdMain.Columns["ICON"]).DataItemTemplate = new FolderTemplate();
                        UPVersions.Update();
                    }
                }

            }
            catch (Exception ex)
            {
                // Unlike most handlers in these files, this one writes the full exception text to
                // the log before displaying it.
                Common.WriteLog(ex.ToString());
                Common.Error_Display(ex);
            }
            finally
            {
                // The finally block runs on every path, including errors, so the focused row is
                // cleared and HideProcessWindow always reaches the client.
                this.GrdMain.FocusedRowIndex = -1;
                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "HideProcessWindow();", true);
            }
        }

        protected void GrdVersionViewer_DataBinding(object sender, EventArgs e)
        {
            try
            {
                // Whenever a cache exists, the grid binds to it; if only DataSource was set, it is
                // replaced with the Session value. The ICON template is assigned again because a
                // template set in code does not carry over to the next request.
                if (this.GrdMain.DataSource != null || Session["VersionData"] != null)
                {
                    this.GrdMain.DataSource = Session["VersionData"];
                    ((GridViewDataColumn)GrdMain.Columns["ICON"]).DataItemTemplate = new FolderTemplate();
                }
            }
            catch (Exception ex)
            {
                Common.WriteLog(ex.ToString());
                Common.Error_Display(ex);
            }
        }

        protected void mnuExporter_ItemClick(object source, MenuItemEventArgs e)
        {
            try
            {
                // The help item neither rebinds nor exports.
                if (e.Item.Name.ToString() == "TIHelpMain")
                {
                    return;
                }

                // The rebind comes first so the exporter has the cached rows to write.
                if (this.GrdMain.DataSource != null || Session["VersionData"] != null)
                {
                    this.GrdMain.DataSource = Session["VersionData"];
                    this.GrdMain.DataBind();
                }

                // Every format uses the base name "List_Export". An item name not listed below
                // only causes the rebind.
                exporter.FileName = "List_Export";
                switch (e.Item.Name.ToString())
                {
                    case "TIPDF": { exporter.WritePdfToResponse(); } break;
                    case "TIXLS": { exporter.WriteXlsToResponse(); } break;
                    case "TIXLSX": { exporter.WriteXlsxToResponse(); } break;
                    case "TIRTF": { exporter.WriteRtfToResponse(); } break;
                    case "TICSV": { exporter.WriteCsvToResponse(); } break;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        protected void GrdMain_HtmlDataCellPrepared(object sender, DevExpress.Web.ASPxGridViewTableDataCellEventArgs e)
        {
            if (e.CellValue != null)
            {
                // Each non-null cell gets its text as a tooltip; null cells get none.
                e.Cell.Attributes.Add("title", e.CellValue.ToString());
            }
        }

        protected void GrdMain_HtmlRowCreated(object sender, DevExpress.Web.ASPxGridViewTableRowEventArgs e)
        {
            try
            {
                // The image file follows the flag id, so FLAGIMAGEID 3 gives ~/images/Flags/3.png
                // and a database null gives -1.png. The Image control named "img" is found inside
                // the row's cell template.
                if (e.GetValue("FLAGIMAGEID") != DBNull.Value)
                {
                    int iconId      = Convert.ToInt32(e.GetValue("FLAGIMAGEID"));
                    System.Web.UI.WebControls.WebControl wc   = this.GrdMain.FindRowCellTemplateControl(e.VisibleIndex, null, "img") as System.Web.UI.WebControls.WebControl;
                    (wc as System.Web.UI.WebControls.Image).ImageUrl = "~/images/Flags/" + iconId.ToString() + ".png";
                }
                else
                {
                    System.Web.UI.WebControls.WebControl wc   = this.GrdMain.FindRowCellTemplateControl(e.VisibleIndex, null, "img") as System.Web.UI.WebControls.WebControl;
                    (wc as System.Web.UI.WebControls.Image).ImageUrl = "~/images/Flags/" + "-1" + ".png";
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Being static, this page method has no page instance or controls and works only from its
        /// arguments and the database. "CREATE" returns "EXIST" or "NOTEXIST::" plus a name; "EDIT"
        /// returns "EXIST::" plus a name or "NOTEXIST"; "DELETE" returns "" on success or
        /// "NOTEXIST". An unknown status returns "", and any exception returns "EX".
        /// </summary>
        [WebMethod]
        public static string chkShare(string status, string FFID, string TOKENID = "")
        {
            clsSQLDBOperation objDB = null;
            String str              = "";

            try
            {
                Common.CheckUserLogin(false);

                if (status == "CREATE")
                {
                    objDB = new clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    // The cast to int matches what SQL COUNT returns as a scalar.
                    if ((int)objDB.cmdExecuteScalar("SELECT COUNT(TOKENID) FROM SHARELINK WHERE FFID='" + SqlText(FFID) + "'") > 0)
                    {
                        str = "EXIST";
                    }
                    else
                    {
                        string strAbsPath = objDB.cmdExecuteScalar("SELECT DBO.ABSOLUTENAMEPATH('" + SqlText(FFID) + "','N')").ToString();
                        // ABSOLUTENAMEPATH's result is split on '>' and only the last segment is
                        // kept, e.g. "A>B>Report" gives "Report".
                        strAbsPath = strAbsPath.Split('>').Last().ToString();
                        str = "NOTEXIST::" + strAbsPath;
                    }

                    objDB.closeConnection();
                    objDB.Dispose();
                }
                else if (status == "EDIT")
                {
                    objDB = new clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    if ((int)objDB.cmdExecuteScalar("SELECT COUNT(TOKENID) FROM SHARELINK WHERE TOKENID='" + SqlText(TOKENID) + "'") > 0)
                    {
                        string strAbsPath = objDB.cmdExecuteScalar("SELECT DBO.ABSOLUTENAMEPATH('" + SqlText(FFID) + "','N')").ToString();
                        strAbsPath = strAbsPath.Split('>').Last().ToString();
                        str = "EXIST::" + strAbsPath;
                    }
                    else
                    {
                        str = "NOTEXIST";
                    }

                    objDB.closeConnection();
                    objDB.Dispose();

                }
                else if (status == "DELETE")
                {
                    objDB = new clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();

                    if ((int)objDB.cmdExecuteScalar("SELECT COUNT(TOKENID) FROM SHARELINK WHERE TOKENID='" + SqlText(TOKENID) + "'") > 0)
                    {
                        objDB.cmdExecuteNonQuery("DELETE FROM SHARELINK WHERE TOKENID='" + SqlText(TOKENID) + "'");
                        // The audit event is recorded only after a matching row was deleted.
                        Common.AddEvent(FFID, AuditEvent.Shared, Resources.Resource.AuditRemarks_ShareDeleted, AuditAccess.Access, 2);
                    }
                    else
                    {
                        str = "NOTEXIST";
                    }

                    objDB.closeConnection();
                    objDB.Dispose();
                }

                return str;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "EX";
            }
        }

        /// <summary>
        /// Single quotes are doubled so each value stays inside its quoted SQL literal, e.g. "it's"
        /// becomes "it''s". A null value becomes an empty string.
        /// </summary>
        private static string SqlText(string value)
        {
            return value == null ? "" : value.Replace("'", "''");
        }
    }
}
