/*
 * Builds parts of the main page's toolbar and trees, and serves page web methods that the client
 * calls to check files, folders and workflows before it acts. The private methods find toolbar
 * items by name (TIAdmin, TINew, TIRecycleBin). They set each item's visibility, children or icon
 * from licence keys, stored procedures and count queries. The tree fillers turn dataset rows into
 * bind-ready tables that carry icon paths. Most static [WebMethod] endpoints either open their own
 * clsSQLDBOperation or delegate to Common, and answer with short codes such as "T"/"F", "DR",
 * "RIGHTS", "WF", "PR" or a message text. User identity comes from
 * clsAppSetting.ApplicationSetting, and caller or user IDs put into SQL literals pass through
 * SqlText.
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
using System.Resources;
using System.IO;
using System.Linq;
using System.Drawing;
using DevExpress.Web;
using DevExpress.Web.Data;
using DevExpress.XtraPrinting;
using DevExpress.XtraReports.UI;
using DevExpress.Data;
using DevExpress.Web.ASPxSpreadsheet;
using DevExpress.Web.ASPxTreeList;
using System.Web.SessionState;
using System.Data.SqlClient;
using System.Data.Common;
using JalraVex;
using DevExpress.XtraCharts.Web;
using DevExpress.XtraCharts;
using System.Web.UI.WebControls.Expressions;
using System.Web.Services;
using Newtonsoft.Json;
using GalbeRio;
using GdPicture10;
using JalraVex.MelranexWorkflow;
using ICSharpCode.SharpZipLib.Zip;
using System.Web.Services.Description;
using DBOperation;

using System.Net.Mail;
using Svg;

namespace EvlaVia
{
    public partial class Main : System.Web.UI.Page
    {
        #region Private Methods
        /// <summary>
        /// Doubles single quotes of a value placed inside a SQL string literal
        /// </summary>
        private static string SqlText(string value)
        {
            // Returns an empty string for null; otherwise each single quote becomes two, so it's
            // becomes it''s and the value stays inside one quoted SQL literal instead of ending it
            // early.
            return value == null ? "" : value.Replace("'", "''");
        }

        /// <summary>
        /// Verifies User For Rigts Of Eform Of Admin Menu
        /// </summary>
        /// <param name="mode"></param>
        /// <returns></returns>
        private bool VerifyUser(int mode)
        {
            // Asks WEBEFORM_GETUSERWISEEFORMLIST for the current user's count in the given mode,
            // with EFORMID fixed to ALLEFORMS. The answer is true when the first row's COUNT
            // column is anything other than "0".
            try
            {
                ArrayList alParaName = new ArrayList();
                ArrayList alParaValue = new ArrayList();
                alParaName.Add("MODE");
                alParaValue.Add(mode);
                alParaName.Add("EFORMID");
                alParaValue.Add("ALLEFORMS");
                alParaName.Add("USERID");
                alParaValue.Add(clsAppSetting.ApplicationSetting.UserID);
                DataTable dtRights = objDB.storeProcedureDataTable("WEBEFORM_GETUSERWISEEFORMLIST", alParaName, alParaValue, null);
                // COUNT is compared as text, so a DBNull value becomes an empty string and gives
                // true, while only the exact text "0" gives false.
                if (dtRights.Rows[0]["COUNT"].ToString() != "0")
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
            catch (Exception ex)
            {
                // The exception is swallowed without being shown, so a failed query or an empty
                // result with no Rows[0] reads as no rights.
                return false;
            }
        }

        /// <summary>
        /// Shows the Admin menu's TIEforms child only when the e-form licence key allows it and the
        /// user also passes one of the rights checks below. In every other case the child is
        /// hidden. Errors, including a missing TIAdmin item, go to Common.Error_Display.
        /// </summary>
        private void ShowEFormMenu()
        {
            try
            {
                // The key is a comma-separated string whose second field must parse as a boolean;
                // for example "x,True" enables e-forms. A key with no comma throws on index 1 and
                // lands in the catch.
                string eFormKey = clsSocket.WEBEFORM_KEY();   // "false" when the file server refuses the licence
                // The "false" test runs first, so Split and Convert.ToBoolean are never applied to
                // the refused value.
                bool IncludeEForms = eFormKey != "false" && Convert.ToBoolean(eFormKey.Split(',')[1]);

                DevExpress.Web.MenuItem TIAdmin = null;

                // If no top-level item is named TIAdmin, TIAdmin stays null and the next loop
                // throws; the catch then reports it.
                foreach (DevExpress.Web.MenuItem item in ToolbarMain.Items)
                {
                    if (item.Name == "TIAdmin")
                    {
                        TIAdmin = item; break;
                    }
                }

                DevExpress.Web.MenuItem TIEForms = null;

                // Only the first child named TIEforms is handled, because the break ends the scan
                // once it has been set.
                foreach (DevExpress.Web.MenuItem item in TIAdmin.Items)
                {
                    if (item.Name == "TIEforms")
                    {
                        clseForms objeForms = new clseForms();
                        TIEForms = item;
                        // Rights come from clseForms.VerifyUser in modes 2 and 3, or from
                        // getCREATEFORMright. The || chain stops at the first true, so later calls
                        // are skipped.
                        if (objeForms.VerifyUser(2, "ALLEFORMS", clsAppSetting.ApplicationSetting.UserID) ||
                              objeForms.VerifyUser(3, "ALLEFORMS", clsAppSetting.ApplicationSetting.UserID) || clsAppSetting.ApplicationSetting.getCREATEFORMright)
                        {
                            // Having the rights is not enough: with the licence flag false the
                            // item is still hidden.
                            TIEForms.Visible = IncludeEForms;
                        }
                        else
                        {
                            TIEForms.Visible = false;
                        }

                        break;
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Shows or hides the Admin menu's TIEmailSender child from the email reminder jobs licence
        /// key. It uses the same rule as ShowEFormMenu ("false" means off, otherwise the second
        /// comma field is parsed) but checks no user right.
        /// </summary>
        private void ShowEmailReminderJobsMenu()
        {
            try
            {
                string jobsKey = clsSocket.EMAILREMINDERJOBS_KEY();   // "false" when the file server refuses the licence
                bool IncludeEmailReminderJobs = jobsKey != "false" && Convert.ToBoolean(jobsKey.Split(',')[1]);
                DevExpress.Web.MenuItem TIAdmin = null;
                foreach (DevExpress.Web.MenuItem item in ToolbarMain.Items)
                {
                    if (item.Name == "TIAdmin")
                    {
                        TIAdmin = item; break;
                    }
                }

                // A missing TIAdmin makes this loop throw on the null item; Common.Error_Display
                // reports it.
                foreach (DevExpress.Web.MenuItem item in TIAdmin.Items)
                {
                    if (item.Name == "TIEmailSender")
                    {                        
                        item.Visible = IncludeEmailReminderJobs;
                        break;
                    }
                }

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }


        /// <summary>
        /// Generate EForm Menu
        /// </summary>
        private void GenerateEFormMenu()
        {
            // Rebuilds the children of TINew > TIEForms from WEBEFORM_GETUSERWISEEFORMLIST in mode
            // 0. Table 0 holds the categories and table 1 holds the e-forms, linked by CATEGORYID.
            // A missing TINew or TIEForms item throws into the catch.
            try
            {
                DevExpress.Web.MenuItem TINew = null;
                foreach (DevExpress.Web.MenuItem item in ToolbarMain.Items)
                {
                    if (item.Name == "TINew")
                    {
                        TINew = item; break;
                    }
                }

                DevExpress.Web.MenuItem TIEForms = null;
                foreach (DevExpress.Web.MenuItem item in TINew.Items)
                {
                    if (item.Name == "TIEForms")
                    {
                        TIEForms = item; break;
                    }
                }


                ArrayList alParaName = new ArrayList();
                ArrayList alParaValue = new ArrayList();
                alParaName.Add("MODE");
                alParaValue.Add(0);
                alParaName.Add("EFORMID");
                alParaValue.Add("");
                alParaName.Add("USERID");
                alParaValue.Add(clsAppSetting.ApplicationSetting.UserID);
                DataSet dsEForm = objDB.storeProcedureDataset("WEBEFORM_GETUSERWISEEFORMLIST", alParaName, alParaValue, null, null, null, null);
                // The old children are cleared before the results are examined, so repeated calls
                // never duplicate entries, and an empty table 1 with no categories leaves TIEForms
                // empty.
                TIEForms.Items.Clear();
                if (dsEForm.Tables[0].Rows.Count > 0)
                {
                    for (int index = 0; index < dsEForm.Tables[0].Rows.Count; index++)
                    {
                        DevExpress.Web.MenuItem ItemCategory = new DevExpress.Web.MenuItem();
                        ItemCategory.Text = dsEForm.Tables[0].Rows[index]["CATEGORYNAME"].ToString();
                        // Category items and form items share the "TIEForms♠" prefix followed by
                        // their own ID; for example, CATEGORYID 4 gives the name "TIEForms♠4".
                        ItemCategory.Name = "TIEForms♠" + dsEForm.Tables[0].Rows[index]["CATEGORYID"].ToString();
                        TIEForms.EnableScrolling = true;
                        TIEForms.Items.Add(ItemCategory);
                        string CategoryID = dsEForm.Tables[0].Rows[index]["CATEGORYID"].ToString();
                        // DataTable.Select with "CATEGORYID = 4" returns the forms of category 4.
                        // The ID is placed unquoted, so CATEGORYID values are expected to be
                        // numeric here.
                        DataRow[] dr = dsEForm.Tables[1].Select("CATEGORYID = " + CategoryID);
                        for (int i = 0; i < dr.Length; i++)
                        {
                            DevExpress.Web.MenuItem ItemEForm = new DevExpress.Web.MenuItem();
                            ItemEForm.Text = dr[i]["NAME"].ToString();
                            ItemEForm.Name = "TIEForms♠" + dr[i]["EFORMID"].ToString();
                            ItemEForm.EnableScrolling = true; 
                            ItemCategory.Items.Add(ItemEForm);

                        }

                    }

                    // Forms whose CATEGORYID is null are added after all the categories, directly
                    // under TIEForms, so they appear at the end of the list.
                    DataRow[] dr1 = dsEForm.Tables[1].Select("CATEGORYID IS NULL");
                    for (int i = 0; i < dr1.Length; i++)
                    {
                        DevExpress.Web.MenuItem ItemEForm = new DevExpress.Web.MenuItem();
                        ItemEForm.Text = dr1[i]["NAME"].ToString();
                        ItemEForm.Name = "TIEForms♠" + dr1[i]["EFORMID"].ToString();
                        ItemEForm.EnableScrolling = true; 
                        TIEForms.Items.Add(ItemEForm);

                    }
                }
                else
                {
                    // When no category rows come back, every form in table 1 is listed flat under
                    // TIEForms, whatever its CATEGORYID.
                    for (int index = 0; index < dsEForm.Tables[1].Rows.Count; index++)
                    {
                        DevExpress.Web.MenuItem ItemEForm = new DevExpress.Web.MenuItem();
                        ItemEForm.Text = dsEForm.Tables[1].Rows[index]["NAME"].ToString();
                        ItemEForm.Name = "TIEForms♠" + dsEForm.Tables[1].Rows[index]["EFORMID"].ToString();
                        ItemEForm.EnableScrolling = true; 
                        TIEForms.Items.Add(ItemEForm);
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Registers Post Back Control
        /// </summary> 
        private void RegisterPostBackControl()
        {

            // Registers mnuExporter for full postbacks, so its clicks bypass partial UpdatePanel
            // rendering. The form must contain a ScriptManager with ID ScriptManager1; otherwise
            // the cast yields null and the call throws.
            ScriptManager scriptManager = (ScriptManager)Page.Form.FindControl("ScriptManager1");
            scriptManager.RegisterPostBackControl(mnuExporter);

        }

        /// <summary>
        /// Hides Load Panel
        /// </summary>
        private void HideLoadingPanel()
        {

            // Sends client script that calls _lpMainGrid.Hide(). Because the key is empty, a
            // second registration with this page type and an empty key in the same response is
            // dropped as a duplicate.
            ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "_lpMainGrid.Hide();", true);
        }


        /// <summary>
        /// Fill Folder Data On Folder Tree
        /// </summary>
        private void FillFolderSearchTree()
        {
            // Works on the folder search result kept in Session["DSFOLDERSEARCH"]. That session
            // value must be set beforehand; if it is null, the Tables access throws, and this
            // method has no catch around it.
            DataSet ds = (DataSet)Session["DSFOLDERSEARCH"];
            // Adds the four display columns only if an earlier call has not already added them to
            // this dataset, since adding a column that already exists throws.
            if (!ds.Tables[0].Columns.Contains("PATH"))
            {
                ds.Tables[0].Columns.Add(new DataColumn("PATH", System.Type.GetType("System.String")));
                ds.Tables[0].Columns.Add(new DataColumn("NODEID", System.Type.GetType("System.String")));
                ds.Tables[0].Columns.Add(new DataColumn("TAG", System.Type.GetType("System.String")));
                ds.Tables[0].Columns.Add(new DataColumn("ICON", System.Type.GetType("System.Object")));
            }
            // Replaces the page's objDB field with a new connection that is used only for the icon
            // lookups in the loop.
            objDB = new clsSQLDBOperation(Common.GetConnStr());
            objDB.OpenConnection();
            foreach (DataRow dr in ds.Tables[0].Rows)
            {

                // Icons are cached as images/Folder/<ICONID>.png under the site root. The ICON
                // blob is read from ICONMASTER and written to that file only when the file is
                // missing, so later rows and requests reuse it.
                if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + dr["ICONID"].ToString() + ".png")))
                {
                    dr["ICON"] = "Images\\Folder\\" + dr["ICONID"].ToString() + ".png";
                }
                else
                {
                    try
                    {
                        // If reading or writing the blob fails, for example because ICON is null,
                        // the catch points the row at Images\Folder\1.png instead.
                        byte[] image = (byte[])objDB.cmdExecuteScalar("SELECT ICON FROM ICONMASTER WHERE ICONID=" + dr["ICONID"], false);
                        using (FileStream oFileStream = new FileStream(HttpContext.Current.Server.MapPath("images\\Folder\\" + dr["ICONID"].ToString() + ".png"), FileMode.Create))
                        {
                            oFileStream.Seek(0, SeekOrigin.Begin);
                            oFileStream.Write(image, 0, image.Length);
                            oFileStream.Close();
                        }
                        dr["ICON"] = "Images\\Folder\\" + dr["ICONID"].ToString() + ".png";
                    }
                    catch (Exception ex)
                    {
                        dr["ICON"] = "Images\\Folder\\1.png";
                    }
                }
                dr["TAG"] = "";


                // FPATH is split on '>' and its second part becomes the displayed PATH; for
                // example "X>Y>Z" gives "Y". A value with no '>' throws IndexOutOfRangeException.
                string[] path = dr["FPATH"].ToString().Split('>');
                dr["PATH"] = path[1];
                // NODEID copies FFID so that each row carries its file/folder ID into the binding.
                dr["NODEID"] = dr["FFID"];
            }
            objDB.closeConnection();
            FolderSearchTree.DataSource = ds.Tables[0];
            FolderSearchTree.DataBind();

        }

        /// <summary>
        /// Fills SearchTree with saved searches whose SSNO begins with SS and that are either
        /// public (SECURITY '0') or owned by the current user. A root row comes first, then the
        /// fixed entries, then the rest in SSNAME order. Errors are reported, and the finally
        /// closes and disposes the connection either way.
        /// </summary>
        private void fillSearchTree()
        {
            clsSQLDBOperation objDBSearch = new clsSQLDBOperation(Common.GetConnStr());
            try
            {
                DataSet ds = new DataSet();
                ds = objDBSearch.cmdDataset("SELECT * FROM SAVESEARCH WHERE (SECURITY='0' OR SOWNER='" + SqlText(clsAppSetting.ApplicationSetting.UserID) + "') AND SUBSTRING(SSNO,1,2)='SS' ORDER BY SSNAME");
                ds.Tables[0].Columns.Add(new DataColumn("ICON", System.Type.GetType("System.Object")));
                // Inserts a root row SS-999 at position 0, captioned from Trv_SavedSearch_Caption.
                // Its TYPEOFSEARCH is DBNull, which ToString turns into "", so its key later
                // becomes "SS-999#".
                DataRow dr1 = ds.Tables[0].NewRow();
                dr1["SSNO"] = "SS-999";
                dr1["SSNAME"] = Resources.Resource.Trv_SavedSearch_Caption;
                ds.Tables[0].Rows.InsertAt(dr1, 0);
                foreach (DataRow dr in ds.Tables[0].Rows)
                {
                    // Icons are chosen while SSNO is still the bare code: SS0001, SS0005 and
                    // SS9999 get lock.png, SS-999 gets search.png, and every other row gets
                    // Blank.png.
                    if ((string)dr["SSNO"] == "SS0001" || (string)dr["SSNO"] == "SS0005" || (string)dr["SSNO"] == "SS9999")
                    {
                        dr["ICON"] = "Images\\Search\\lock.png";
                    }
                    else if ((string)dr["SSNO"] == "SS-999")
                    {
                        dr["ICON"] = "Images\\Search\\search.png";
                    }
                    else
                    {
                        dr["ICON"] = "Images\\Search\\Blank.png";
                    }
                    // Appends "#" and TYPEOFSEARCH to each SSNO; for example, SS0005 with type 1
                    // becomes "SS0005#1". The Select filters below match these combined keys.
                    dr["SSNO"] = dr["SSNO"].ToString() + "#" + dr["TYPEOFSEARCH"].ToString();
                }

                DataRow[] DrArrox;
                DrArrox = ds.Tables[0].Select("SSNO = 'SS-999#'");
                // Clone copies only the schema, so dtf starts empty and the rows are imported into
                // it in display order.
                DataTable dtf = ds.Tables[0].Clone();
                if (DrArrox.Length != 0)
                    dtf.ImportRow(DrArrox[0]);
                // The three fixed entries are pinned near the top only when their TYPEOFSEARCH is
                // 1. With any other type they fail the exclusion test below and keep their
                // alphabetical place instead.
                DrArrox = ds.Tables[0].Select("SSNO = 'SS0001#1' OR SSNO ='SS0005#1' OR SSNO = 'SS9999#1'");
                for (int k = 0; k < DrArrox.Length; k++)
                {
                    dtf.ImportRow(DrArrox[k]);
                    dtf.AcceptChanges();
                }
                // This pass imports every remaining row in its original order, which follows ORDER
                // BY SSNAME because the root row was inserted at position 0.
                for (int k = 0; k < ds.Tables[0].Rows.Count; k++)
                {
                    if (ds.Tables[0].Rows[k]["SSNO"].ToString() != "SS0001#1" && ds.Tables[0].Rows[k]["SSNO"].ToString() != "SS0005#1" && ds.Tables[0].Rows[k]["SSNO"].ToString() != "SS9999#1" && ds.Tables[0].Rows[k]["SSNO"].ToString() != "SS-999#")
                    {
                        dtf.ImportRow(ds.Tables[0].Rows[k]);
                        dtf.AcceptChanges();
                    }
                }
                SearchTree.DataSource = dtf;
                SearchTree.DataBind();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                if (objDBSearch != null)
                {
                    objDBSearch.closeConnection();
                    objDBSearch.Dispose();
                }
            }
        }
        /// <summary>
        /// Checks that a cut or copy into destFolderID is allowed, then hands the paste to
        /// ClsPaste.PasteFileFolder and returns its result. The checks run in this order: the
        /// destination must exist (else A44), auto-filling must not be applied (else A505), and for
        /// a restricted cabinet only an allowed CUT passes (else A412). Each refusal shows its
        /// message and returns false.
        /// </summary>
        private bool CutCopyFileFolder(string[] IDs, String destFolderID, String Operartion, string strSrcParentID)
        {
            try
            {
                if (Common.IsFileFolderExist(destFolderID) == true)
                {
                    if (Common.IsAutoFillingApplied(destFolderID) == true)
                    {
                        Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A505);                        
                        return false;
                    }

                    if (IsCabinetRestricted(destFolderID))
                    {
                        if (Operartion == "CUT")
                        {
                            // Only IDs[0] is tested against the destination's template
                            // restriction, so the first selected item decides for the whole batch.
                            // An empty IDs array throws and is reported by the catch.
                            if (IsTemplateRestricatedSame(IDs[0], destFolderID))
                            {
                            }
                            else
                            {
                                Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A412);                                
                                return false;
                            }
                        }
                        else
                        {
                            // Any operation other than CUT, COPY included, is refused outright
                            // when the destination cabinet is restricted.
                            Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A412);                            
                            return false;
                        }
                    }
                    // checkExist starts as null and is passed by ref; its value after the call is
                    // not read here.
                    DataTable checkExist = null;
                    ClsPaste objPaste = new ClsPaste();
                    return objPaste.PasteFileFolder(IDs, destFolderID, Operartion, ref checkExist, strSrcParentID);
                }
                else
                {
                    Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A44);                    
                    return false;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
        }

        /// <summary>
        /// Sets Recycle Bin Icon according to status
        /// </summary>
        private void SetRecycleBin()
        {
            // Picks the full or empty recycle bin icon for TIRecycleBin by counting deleted items.
            // Admins count every deleted row, and other users count only rows whose DELETEBY
            // equals their UserID. UPToolbar.Update() then re-renders the toolbar panel so the new
            // icon appears after a partial postback.
            clsSQLDBOperation objdb = new clsSQLDBOperation(Common.GetConnStr());
            try
            {
                objdb.OpenConnection();
                bool blnRBStatus;
                string strSql = "";

                if (clsAppSetting.ApplicationSetting.IsAdmin == true)
                {
                    // A folder counts as binned when FOLDERDELETEFLAG is Y or Z and SELFDELETEFLAG
                    // is Y.
                    strSql = "SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE (FOLDERDELETEFLAG='Y' OR FOLDERDELETEFLAG='Z') AND SELFDELETEFLAG='Y'";
                }
                else
                {
                    strSql = "SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE (FOLDERDELETEFLAG='Y' OR FOLDERDELETEFLAG='Z') AND SELFDELETEFLAG='Y' AND DELETEBY='" +
                                               SqlText(clsAppSetting.ApplicationSetting.UserID) + "'";
                }

                Int32 filFolRBCount = Convert.ToInt32(objdb.cmdExecuteScalar(strSql, false));

                if (filFolRBCount > 0)
                {
                    blnRBStatus = true;
                }
                else
                {
                    // The CONTAINER count runs only when no folder matched, so one deleted folder
                    // is enough to show the full icon without a second query.
                    if (clsAppSetting.ApplicationSetting.IsAdmin == true)
                    {
                        strSql = "SELECT COUNT(*) FROM CONTAINER WHERE FILEDELETEFLAG='Y' AND SELFDELETEFLAG='Y'";
                    }
                    else
                    {
                        strSql = "SELECT COUNT(*) FROM CONTAINER WHERE FILEDELETEFLAG='Y' AND SELFDELETEFLAG='Y' AND DELETEBY='" +
                                                   SqlText(clsAppSetting.ApplicationSetting.UserID) + "'";
                    }
                    Int32 filConRBCount = Convert.ToInt32(objdb.cmdExecuteScalar(strSql, false));
                    if (filConRBCount > 0)
                    {
                        blnRBStatus = true;
                    }
                    else
                    {
                        blnRBStatus = false;
                    }
                }

                DevExpress.Web.MenuItem Item = ToolbarMain.Items.FindByName("TIRecycleBin");
                if (blnRBStatus == true)
                {
                    Item.Image.Url = "~/images/Toolbar/recyclebin_full.png";
                }
                else
                {
                    Item.Image.Url = "~/images/Toolbar/recyclebin.png";
                }
                UPToolbar.Update();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                if (objdb.blnConOpen)
                    objdb.closeConnection();
            }
        }
        #endregion

        /// <summary>
        /// EnableSession lets this static endpoint read PREVFILENAME and PREVFILEID from session.
        /// It writes the previewed PDF to Temp/&lt;SessionID&gt;/&lt;FILENAME&gt; and returns that
        /// file's absolute URL. It returns "NORIGHTS" when READ is missing, and "" when the session
        /// file is not a .pdf, no row is found, or an error occurs.
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string OpenPDFFile()
        {
            try
            {
                if (HttpContext.Current.Session["PREVFILENAME"] != null && HttpContext.Current.Session["PREVFILENAME"].ToString().ToUpper(Common.getculture()).EndsWith(".PDF"))
                {

                    if (Common.FileFolderRight(HttpContext.Current.Session["PREVFILEID"].ToString(), RIGHT.READ, null) == false)
                    {
                        return "NORIGHTS";
                    }

                    clsSQLDBOperation objDB = new clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    string FILEID = HttpContext.Current.Session["PREVFILEID"].ToString();
                    DataTable dtbl;
                    // A 15-character ID is read as a version: FILEVERSION supplies the document,
                    // joined to CONTAINER on the first 10 characters for the file name. Any other
                    // length reads CONTAINER directly and skips rows whose DOCUMENTTYPE is '1'.
                    if (FILEID.Length == 15)
                    {
                        dtbl = objDB.cmdDataTable("SELECT F.DOCUMENT , C.FILENAME FROM FILEVERSION F, CONTAINER C WHERE SUBSTRING(F.FILEID,1,10)=C.FILEID AND F.FILEID='" + SqlText(FILEID.Substring(0, 15)) + "'");
                    }
                    else
                    {
                        dtbl = objDB.cmdDataTable("SELECT FILENAME,DOCUMENT FROM CONTAINER WHERE FILEID='" + SqlText(FILEID) + "' AND DOCUMENTTYPE <> '1'");
                    }
                    objDB.closeConnection();
                    if (dtbl.Rows.Count > 0)
                    {
                        byte[] image = (byte[])dtbl.Rows[0]["DOCUMENT"];
                        // A subfolder per session keeps files with the same name from different
                        // sessions apart; Directory.CreateDirectory does nothing if the folder
                        // already exists.
                        string tempname = (HttpContext.Current.Session.SessionID).ToString() + "/";
                        Directory.CreateDirectory(HttpContext.Current.Server.MapPath("Temp/" + tempname));
                        string tmpPath = HttpContext.Current.Server.MapPath("Temp/" + tempname + dtbl.Rows[0]["FILENAME"].ToString());

                        FileStream oFileStream;
                        oFileStream = new FileStream(tmpPath, FileMode.Create);
                        oFileStream.Seek(0, SeekOrigin.Begin);
                        oFileStream.Write(image, 0, image.Length);
                        oFileStream.Close();
                        UploadingUtils.RemoveFileWithDelay(HttpContext.Current.Session["PREVFILENAME"].ToString(), tmpPath, 60);
                        return String.Format("{0}://{1}{2}/{3}",
                        HttpContext.Current.Request.Url.Scheme,
                        HttpContext.Current.Request.Url.Host,
                       (HttpContext.Current.Request.Url.Port == 80 ? string.Empty : ":" + HttpContext.Current.Request.Url.Port.ToString()),
                        "Temp/" + tempname + dtbl.Rows[0]["FILENAME"].ToString());
                    }
                }
                return "";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
        }


        /// <summary>
        /// Can Check In after Convert Using Melranex
        /// </summary>
        /// <param name="FileName"></param>
        /// <returns></returns>
        [WebMethod]
        public static string CanConvertPDFWhileCheckIn(string FileName)
        {
            try
            {
                // An extension of .pdf returns "F" before any viewer check. Other extensions
                // return "T" only when Common.CanOpenbyDevExpress classes them as RTF, SpreadSheet
                // or PDF, and "F" otherwise.
                if (Path.GetExtension(FileName).ToUpper(Common.getculture()) == ".PDF")
                {
                    return "F";
                }
                else
                {
                    ViewerType viewertype = ViewerType.Unknown;
                    viewertype = Common.CanOpenbyDevExpress(Path.GetExtension(FileName).ToUpper(Common.getculture()));
                    if (viewertype == ViewerType.RTF || viewertype == ViewerType.SpreadSheet || viewertype == ViewerType.PDF)
                    {
                        return "T";
                    }
                    else
                    {
                        return "F";
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "F";
            }
        }

        /// <summary>
        /// Get DocumentType of a File
        /// </summary>
        /// <param name="FileID"></param>
        /// <returns></returns>
        [WebMethod]
        public static string GetDocumentType(string FileID)
        {
            try
            {
                // Passes the call through to Common.GetDocumentType; "0" is the value returned on
                // error.
                return Common.GetDocumentType(FileID);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "0";
            }
        }

        [WebMethod]
        public static string CanEditInMelranex(string FileName)
        {
            try
            {
                ViewerType viewertype = ViewerType.Unknown;
                // For a .lnk shortcut, the extension is taken from the name in front of .lnk; for
                // example "plan.xlsx.lnk" is checked as ".xlsx". The answer is the ViewerType enum
                // name, such as "Unknown".
                if (FileName.ToUpper(Common.getculture()).EndsWith(".LNK"))
                {
                    viewertype = Common.CanOpenbyDevExpress(Path.GetExtension(Path.GetFileNameWithoutExtension(FileName)));
                }
                else
                {
                    viewertype = Common.CanOpenbyDevExpress(Path.GetExtension(FileName));
                }
                return viewertype.ToString();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
        }

        [WebMethod]
        public static string CheckRightsEditInMelranex(string FileID)
        {
            try
            {
                // Returns message A49 only when the user lacks CREATEVERSION but holds
                // OVERWRITEANDDELETE; every other case, errors included, returns "".
                if (Common.FileFolderRight(FileID, RIGHT.CREATEVERSION, null) == false)
                {
                    if (Common.FileFolderRight(FileID, RIGHT.OVERWRITEANDDELETE, null) == true)
                    {
                        //Verison right has been revked
                        return Resources.messages.A49;
                    }
                    else return "";
                }
                else return "";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
        }

        [WebMethod]
        public static string CheckFileFolderRights(string FFID, RIGHT FR, string UID = null)
        {
            try
            {
                // Maps Common.FileFolderRight for the requested RIGHT to "T" or "F", and errors
                // give "F".
                if (Common.FileFolderRight(FFID, FR, null) == true)
                {
                    return "T";
                }
                else
                {
                    return "F";
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "F";
            }
        }

        [WebMethod]
        public static string IsOwner(string FileID, string UID)
        {
            clsSQLDBOperation objDB = new clsSQLDBOperation(Common.GetConnStr());
            try
            {
                objDB.OpenConnection();
                // Only the first 10 characters of FileID are used, so a 15-character version ID
                // resolves to its CONTAINER row. An ID shorter than 10 characters throws and
                // yields "F". The match against UID is an exact, case-sensitive string comparison.
                string OwnerID = (objDB.cmdExecuteScalar("SELECT OWNERID FROM CONTAINER WHERE FILEID='" + SqlText(FileID.Substring(0, 10)) + "'", false)).ToString();
                if (OwnerID == UID) return "T";
                else
                    return "F";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "F";
            }
            finally
            {
                if (objDB.blnConOpen)
                    objDB.closeConnection();
            }
        }

        [WebMethod]
        public static string CheckRightsUndo(string FileID)
        {
            clsSQLDBOperation objDB = new clsSQLDBOperation(Common.GetConnStr());
            try
            {
                objDB.OpenConnection();
                // Returns A49 only when UNDOCHECKOUT is missing and the file's OWNERID equals the
                // current UserID; otherwise it returns "".
                if (Common.FileFolderRight(FileID, RIGHT.UNDOCHECKOUT, null) == false)
                {
                    string Lockedby = (objDB.cmdExecuteScalar("SELECT OWNERID FROM CONTAINER WHERE FILEID='" + SqlText(FileID) + "'", false)).ToString();
                    if (Lockedby == clsAppSetting.ApplicationSetting.UserID)
                    {
                        return Resources.messages.A49;
                    }
                    else return "";
                }
                else return "";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
            finally
            {
                if (objDB.blnConOpen)
                    objDB.closeConnection();
            }
        }


        [WebMethod]
        public static string IsOpenInMelranex(string FileID)
        {
            clsSQLDBOperation objDB = new clsSQLDBOperation(Common.GetConnStr());
            try
            {
                objDB.OpenConnection();
                // "T" means CHECKOUTFILELIST has at least one row for FileID. A count above 32767
                // overflows Int16, so the catch returns "F".
                Int16 count = Convert.ToInt16(objDB.cmdExecuteScalar("SELECT COUNT(FILEID) FROM CHECKOUTFILELIST WHERE FILEID='" + SqlText(FileID) + "'", false));
                if (count > 0)
                    return "T";
                else
                    return "F";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "F";
            }
            finally
            {
                if (objDB.blnConOpen)
                    objDB.closeConnection();
            }
        }

        /// <summary>
        /// Method to handle logout action by tab/window close/refresh.
        /// </summary>
        /// 
        [WebMethod]
        public static void Logout_TabClose()
        {
            try
            {
                // The session-kill event and Common.LogOut run first, while the session still
                // holds the user's data, and only then is the session cleared and abandoned.
                Common.RaiseSessionKillEvent((HttpContext.Current.Session.SessionID).ToString());
                Common.LogOut();
                clsAppSetting.ApplicationSetting = null;
                HttpContext.Current.Session["dtUserSetting"] = null;

                // Clear all the Session data on browser close.
                HttpContext.Current.Session.Clear();
                HttpContext.Current.Session.RemoveAll();
                // Abandon ends the session once this request completes; Clear and RemoveAll have
                // already emptied it for the rest of the request.
                HttpContext.Current.Session.Abandon();

                // Backpress issue resolution code start

                try
                {
                    // The Melranex cookie is expired only when it is absent or has no DocsUser
                    // value, so a stored DocsUser survives logout.
                    if (HttpContext.Current.Request.Cookies["Melranex"] == null || HttpContext.Current.Request.Cookies["Melranex"]["DocsUser"] == null)
                    {
                        HttpCookie CKCookie = new HttpCookie("Melranex");
                        CKCookie.Expires = DateTime.Now.AddDays(-1);
                        HttpContext.Current.Response.Cookies.Add(CKCookie);
                    }

                    //expire the ASP.NET session as well

                    HttpCookie ASPNetSessionCookie = new HttpCookie("ASP.NET_SessionId");
                    // Setting ASP.NET_SessionId to a past expiry makes the browser drop it, so the
                    // next request arrives without the old session ID.
                    ASPNetSessionCookie.Expires = DateTime.Now.AddDays(-1);
                    HttpContext.Current.Response.Cookies.Add(ASPNetSessionCookie);
                }
                catch (Exception ex) { }
                //The following three are essential to avoid backpress issue

                HttpContext.Current.Response.Cache.SetCacheability(HttpCacheability.NoCache);
                // SetNoServerCaching also keeps the server's output cache from storing this
                // response.
                HttpContext.Current.Response.Cache.SetNoServerCaching();
                HttpContext.Current.Response.Cache.SetNoStore();
                // Backpress issue resolution code End
            } 
            catch (Exception ex) 
            {
                
            }
        }

        [WebMethod]
        public static void killSession()
        {
            try
            {
                // This only empties the session's values; unlike Logout_TabClose, it neither
                // abandons the session nor touches any cookies.
                HttpContext.Current.Session.Clear();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        [WebMethod]
        public static bool IsDrawer(string FFID)
        {
            try
            {
                // Wraps Common.IsDrawer for client calls; errors are reported and read as false.
                return Common.IsDrawer(FFID);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
        }

        [WebMethod]
        public static bool IsAutoNamingApplied(string FFID)
        {
            try
            {
                // Wraps Common.IsAutoNamingApplied for client calls; errors are reported and read
                // as false.
                return Common.IsAutoNamingApplied(FFID);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
        }

        [WebMethod]
        public static bool IsAutoFillingApplied(string FFID)
        {
            try
            {
                // Wraps Common.IsAutoFillingApplied for client calls; errors are reported and read
                // as false.
                return Common.IsAutoFillingApplied(FFID);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
        }

        [WebMethod]
        public static string GetPathForAction(string FID)
        {
            try
            {
                string path = "";
                string Name = "", fullpath = "";
                // FID is a comma-separated list of IDs. Each result of Common.GetPath(id, "N") is
                // split on '>', and the file name of its first part and its second part are kept.
                // For example, "a\x.pdf>P1" and "b\y.doc>P2" give "x.pdf,y.doc>P1;P2".
                String[] fids = FID.Split(',');
                foreach (string sfid in fids)
                {
                    path = Common.GetPath(sfid.Trim(), "N");
                    // An empty Name marks the first item, so if the first name comes out empty,
                    // the next item starts both lists again instead of appending to them.
                    if (Name == "")
                    {
                        Name = Path.GetFileName(path.Split('>')[0]);
                        fullpath = path.Split('>')[1];
                    }
                    else
                    {
                        Name = Name + "," + Path.GetFileName(path.Split('>')[0]);
                        fullpath = fullpath + ";" + path.Split('>')[1];
                    }
                }
                return Name + ">" + fullpath;

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
        }

        [WebMethod]
        public static string CheckWFreference(string WFID)
        {
            try
            {
                string ErrorMessage = "";
                Workflow objCheckWF = new Workflow(WFID);
                // When CheckWorkflowReference is true, the result is SW29 formatted with a line
                // break; otherwise it is SW26 formatted with the Workflow resource text.
                if (objCheckWF.CheckWorkflowReference())
                {
                    ErrorMessage = string.Format(Resources.messages.SW29, "\n\r");
                }
                else
                {
                    ErrorMessage = string.Format(Resources.messages.SW26, Resources.Resource.Workflow);
                }
                objCheckWF.Dispose();
                return ErrorMessage;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
        }

        [WebMethod]
        public static string checkState(string FFID)
        {
            try
            {
                string LastState = "";
                // IDs starting with FL are treated as files: the state from Common.CheckDocState
                // is replaced by "WFL" when a workflow references the file as a reference or
                // attached document. Other IDs count as folders and give "WFD" for a copy/move-to
                // folder or folder trigger reference, and "" otherwise.
                if (FFID.StartsWith("FL"))
                {
                    LastState = Common.CheckDocState(FFID);
                    if (Common.IsWorkflowReference(WFDocType.ReferenceDocument, FFID) || Common.IsWorkflowReference(WFDocType.AttachedDocument, FFID))
                        LastState = "WFL";
                }
                else
                {
                    if (Common.IsWorkflowReference(WFDocType.CopyToMoveToFolder, FFID) || Common.IsWorkflowReference(WFDocType.FolderTrigger, FFID))
                        LastState = "WFD";
                }
                return LastState;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
        }


        [WebMethod]
        public static bool IsArchiveNode(string FFID)
        {
            try
            {
                // True when the first '>'-separated segment of the node's path starts with the
                // fixed ID FD99999998; errors give false.
                string[] _arrstrPath = Common.GetPath(FFID, "N").Split(new string[] { ">" }, StringSplitOptions.None);
                return _arrstrPath[0].StartsWith("FD99999998");
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
        }

        [WebMethod]
        public static string ValidateWFInitiateFile(string FFID, string WFID, string FFNAME)
        {
            //Check Drawer Type
            //Check Rights
            //Check Initiate Type
            //Check Profile WorkFlows
            clsSQLDBOperation objDB = new clsSQLDBOperation(Common.GetConnStr());
            // The checks run in order and the first failure decides the code. "DR" means a drawer.
            // "RIGHTS" means READ is missing, or PREVIEW is missing for types the GdPicture viewer
            // opens. "WF" means WFINSTANCEID is anything but "-1". "PR" means WFID is not among
            // the workflows available for the item's profile and user. "" means every check passed
            // or an error occurred.
            try
            {
                if (Common.IsDrawer(FFID))
                    return "DR";

                if (!Common.FileFolderRight(FFID, RIGHT.READ, clsAppSetting.ApplicationSetting.UserID))
                    return "RIGHTS";

                if (Common.CanOpenbyGDPictureViewer(Path.GetExtension(FFNAME)) && !Common.FileFolderRight(FFID, RIGHT.PREVIEW, clsAppSetting.ApplicationSetting.UserID))
                    return "RIGHTS";

                string PROFID = "", WFINSTANCEID = "";
                objDB.OpenConnection();
                // IDs starting with FL are read from CONTAINER by FILEID, and all others from
                // FOLDERSTRUCTURE by FOLDERID; both need a matching row, or ToString on the null
                // result throws into the catch.
                if (FFID.StartsWith("FL"))
                {
                    PROFID = (objDB.cmdExecuteScalar("SELECT PROFID FROM CONTAINER WHERE FILEID='" + SqlText(FFID) + "'", false)).ToString();
                    WFINSTANCEID = (objDB.cmdExecuteScalar("SELECT WFINSTANCEID FROM CONTAINER WHERE FILEID='" + SqlText(FFID) + "'", false)).ToString();
                }
                else
                {
                    PROFID = (objDB.cmdExecuteScalar("SELECT PROFID FROM FOLDERSTRUCTURE WHERE FOLDERID='" + SqlText(FFID) + "'", false)).ToString();
                    WFINSTANCEID = (objDB.cmdExecuteScalar("SELECT WFINSTANCEID FROM FOLDERSTRUCTURE WHERE FOLDERID='" + SqlText(FFID) + "'", false)).ToString();
                }

                if (WFINSTANCEID != "-1")
                {
                    return "WF";
                }
                else
                {
                    // An empty WFID skips the profile check, so only the earlier checks apply.
                    if (WFID != "")
                    {
                        ArrayList alParaName = null;
                        ArrayList alParaData = null;

                        alParaName = new ArrayList();
                        alParaData = new ArrayList();
                        alParaName.Add("PROFILEID");
                        alParaData.Add(PROFID);
                        alParaName.Add("USERID");
                        alParaData.Add(clsAppSetting.ApplicationSetting.UserID);
                        DataTable dtblWF = objDB.storeProcedureDataTable("WF_GETAVAILABLEWORKFLOWS", alParaName, alParaData, null);
                        Boolean flgTemp = false;
                        // The loop keeps scanning after a match; flgTemp only records whether any
                        // row's WFID equals the requested one.
                        for (Int32 i = 0; i <= dtblWF.Rows.Count - 1; i++)
                        {
                            if (dtblWF.Rows[i]["WFID"].ToString() == WFID)
                            {
                                flgTemp = true;
                            }
                        }

                        alParaName = null;
                        alParaData = null;
                        if (!flgTemp)
                            return "PR";
                    }
                }
                return "";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
            finally
            {
                if (objDB.blnConOpen)
                    objDB.closeConnection();
            }
        }

        /// <summary>
        /// Changes Thread Culture in LNCulture
        /// </summary>
        protected override void InitializeCulture()
        {
            // Both the culture and the UI culture come from the LNCulture app setting, with user
            // overrides off. They are set before base.InitializeCulture so that this request's
            // resources resolve in that culture. A missing setting makes the CultureInfo
            // constructor throw.
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        [WebMethod]
        public static bool IsTemplateRestricatedSame(string SourceID, string DestinationID)
        {
            clsSQLDBOperation objDB = new clsSQLDBOperation(Common.GetConnStr());
            try
            {
                objDB.OpenConnection();
                // True when a template assigned to the source through FOLDERTEMPLATEASSIGN is
                // among the templates CABINETRESTRICTION lists for the destination. A scalar of
                // "-1" gives false, and a null result throws inside ToString and also gives false
                // through the catch.
                if ((objDB.cmdExecuteScalar("Select F.FTID FROM FOLDERTEMPLATESTRUCTURE F INNER JOIN FOLDERTEMPLATEASSIGN A On F.FILEFOLDERID=A.FILEFOLDERTEMPLATEID WHERE A.FILEFOLDERID='" + SqlText(SourceID) + "' AND F.FTID IN (SELECT TEMPLATEID FROM CABINETRESTRICTION WHERE FOLDERID ='" + SqlText(DestinationID) + "')", false)).ToString() != "-1")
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
                if (objDB.blnConOpen)
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }
            }
        }

        [WebMethod]
        public static bool IsCabinetRestricted(string CabinetID)
        {
            try
            {
                // Used by CutCopyFileFolder as well as by client calls; an error is reported and
                // read as not restricted.
                return Common.IsCabinetRestricted(CabinetID);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
        }

                
    }
}
