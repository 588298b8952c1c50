/*
 * Runs a rename dialog for the root node, a folder, a file or a folder with no parent, identified
 * by a FID query value of the form id*flag*name. Page_Load parses that value into the FID,
 * blnclickongrid and FNAME fields on every request, checks the user's right and, on first load,
 * puts the current name in the text box. btnOK_Click relies on those fields having been set by
 * Page_Load earlier in the same postback. It then validates the new name and rejects a
 * case-insensitive duplicate among siblings. If the name passes, it updates the matching table and
 * audit log, patches the session grid cache when opened from the grid, and asks the parent window
 * to close the dialog.
 */
using System;
using System.Data;
using System.Configuration;
using System.Threading;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Globalization;
using System.IO;
using Resources;

namespace EvlaVia
{
    public partial class Rename : System.Web.UI.Page
    {
        /// <summary>
        /// Created and opened only inside btnOK_Click; set back to null once closed so the finally
        /// block can tell whether it still needs closing.
        /// </summary>
        private DBOperation.clsSQLDBOperation objSQLDB;
        private string FID, FNAME;
        /// <summary>
        /// Parsed from the second part of FID; true means the dialog was opened from the grid, so
        /// the session grid cache must be patched after a rename.
        /// </summary>
        private Boolean blnclickongrid = false;
        /// <summary>
        /// Not kept across postbacks, so btnOK_Click recomputes it from the original name before
        /// using it.
        /// </summary>
        string Ext;



        /// <summary>
        /// Both cultures come from the LNCulture app setting, so resource messages and
        /// culture-dependent string handling follow that setting rather than the browser.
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
                Common.CheckUserLogin(false);
                Page.Form.DefaultButton = btnOK.UniqueID;

                // Example: "F123*true*Report.docx" gives FID "F123", blnclickongrid true and FNAME
                // "Report.docx". A value with fewer than three parts, or a flag that is not "true"
                // or "false", throws and reaches the catch below.
                if (Request["FID"] != null)
                {
                    string[] d = Server.UrlDecode(Request["FID"].Trim()).Split('*');
                    FID = d[0];
                    blnclickongrid = Convert.ToBoolean(d[1]);
                    FNAME = d[2];

                    // The root node (FID "0") opened outside the grid is renamable only by an
                    // admin. Every other case goes through the CREATEVERSION right check on the
                    // id.
                    if (FID == "0" && blnclickongrid == false)
                    {
                        //check if user is admin then don't check folder rights
                        if (clsAppSetting.ApplicationSetting.IsAdmin == true)
                        {
                            if (!IsPostBack)
                                txtRename.Text = FNAME;
                        }
                        else
                        {
                            // Returning here leaves the text box empty, so the dialog shows no
                            // name to edit.
                            Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A49);  
                            return;
                        }
                    }
                    else
                    {
                        if (Common.FileFolderRight(d[0], RIGHT.CREATEVERSION) == false)
                        {
                            Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A49);
                            return;
                        }
                        if (!IsPostBack)
                        {
                            txtRename.Text = FNAME;
                            Ext = Path.GetExtension(txtRename.Text);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Parse errors and failures in the right checks end up here instead of breaking
                // the page.
                Common.Error_Display(ex);
            }
        }

        protected void btnOK_Click(object sender, EventArgs e)
        {
            try
            {
                string FNAME1 = "";
                // The query value is parsed again here: fb1[0] matches FID and fb1[2] is the
                // original name used for comparison and for the extension.
                string[] fb1 = Server.UrlDecode(Request["FID"]).Trim().Split('*');
                // The same permission rules as Page_Load are checked again on the click, so a
                // submit cannot skip them.
                if (FID == "0" && blnclickongrid == false)
                {
                    //check if user is admin then don't check folder rights
                    if (clsAppSetting.ApplicationSetting.IsAdmin == true)
                    {
                        if (!IsPostBack)
                            txtRename.Text = FNAME;
                    }
                    else
                    {
                        Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A49);
                        return;
                    }
                }
                else
                {
                    if (Common.FileFolderRight(fb1[0], RIGHT.CREATEVERSION) == false)
                    {
                        Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A49);
                        return;
                    }
                }
                FNAME1 = fb1[2];
                Ext = Path.GetExtension(FNAME1);
                string NewName = Common.RemoveUnreadablechrs(txtRename.Text.Trim());
                objSQLDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objSQLDB.OpenConnection();
                // The comparison is case-sensitive, so changing only the case still counts as a
                // rename. An unchanged name just closes the window, and an empty one shows A98.
                if (NewName != FNAME1 & NewName != "")
                {
                    // Root node: its name is stored as the ROOTNODE row of SERVERSETTINGS and
                    // mirrored into strMainNodeName. The early return leaves closing the
                    // connection to the finally block.
                    if (FID == "0")
                    {
                        objSQLDB.cmdExecuteNonQuery("UPDATE SERVERSETTINGS SET TAGVAL ='" + NewName.Replace("'", "''") + "' WHERE TAGNAME='ROOTNODE'", null, null, null, null);
                        clsAppSetting.ApplicationSetting.strMainNodeName = NewName;
                        ScriptManager.RegisterClientScriptBlock(btnOK, this.GetType(), "", "window.parent.Renam_Close('FILE')", true);
                        return;
                    }
                    // The code expects at least two '>'-separated parts: part 0 tells whether the
                    // item has a parent and holds its ids, part 1 is a path used for the length
                    // check.
                    string[] NodePath = Common.GetPath(FID, "N").Split('>');
                    if (NewName.Length > GalbeRio.ModMain.maxFlFldrCharLen)
                    {
                        Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A258);
                        return;
                    }
                    // Example: a 240-character directory plus the backslash plus a 15-character
                    // name gives 256, which is rejected.
                    if ((Path.GetDirectoryName(NodePath[1]) + "\\" + NewName).ToString().Length > 255)
                    {
                        Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A99);
                        return;
                    }
                    // A name starting with a dot is refused as well as one for which
                    // Common.Checkstring reports any of the listed characters.
                    if (Common.Checkstring(ref NewName, "\\/:*?<>|\"\"") || NewName.StartsWith("."))
                    {
                        Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A62 + "\r\n\\/:*?<>|\"\"");
                        return;
                    }
                    // A backslash in part 0 means the item sits under a parent. Otherwise it is a
                    // folder with no header, handled by the last branch.
                    if (NodePath[0].Contains("\\"))
                    {
                        string ID = Path.GetFileName(NodePath[0]);

                        string FOLDID = NodePath[0];
                        // Takes the 10 characters just before the last backslash. For
                        // "X\ABCDEFGHIJ\FL1" that is "ABCDEFGHIJ", the parent id, while ID is
                        // "FL1".
                        FOLDID = FOLDID.Substring(FOLDID.LastIndexOf('\\') - 10, 10);
                        if (ID.StartsWith("FD"))
                        {
                            // The duplicate check compares upper-cased names among the same
                            // parent's folders with delete flag N or Z, and excludes the folder
                            // itself so its own row never counts.
                            if ((objSQLDB.cmdExecuteScalar("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERHEADER='" + FOLDID.Replace("'", "''") + "' AND UPPER(FOLDERNAME) ='" + NewName.Replace("'", "''").ToUpper(Common.getculture()) + "' AND " +
                                "(FOLDERDELETEFLAG ='N' OR FOLDERDELETEFLAG='Z') AND FOLDERID <> '" + ID.Replace("'", "''") + "'", false)).ToString() == "0")
                            {
                                // The N'' literal keeps Unicode characters in the stored name.
                                objSQLDB.cmdExecuteNonQuery("UPDATE FOLDERSTRUCTURE SET FOLDERNAME =N'" + NewName.Replace("'", "''") + "',FOLDERACCESSEDDATE =GETDATE() WHERE FOLDERID='" + FID.Replace("'", "''") + "'", null, null, null, null);
                                Common.AddEvent(FID, AuditEvent.Renamed, string.Format(Resources.Resource.AuditRemarks_FromTo, FNAME, NewName), AuditAccess.Access, 2);
                                if (blnclickongrid)
                                {
                                    // Patches the cached grid row so the parent grid shows the new
                                    // name without reloading. AcceptChanges marks the row
                                    // unchanged, and nothing happens if no row has this ID.
                                    DataTable table = (DataTable)HttpContext.Current.Session["GridData"];
                                    DataRow[] Drow = table.Select("ID='" + FID + "'");
                                    if (Drow.Count() > 0)
                                    {
                                        Drow[0]["NAME"] = NewName;
                                        table.AcceptChanges();
                                        HttpContext.Current.Session["GridData"] = table;
                                    }
                                }
                                ScriptManager.RegisterClientScriptBlock(btnOK, this.GetType(), "", "window.parent.Renam_Close('FOLDER')", true);

                            }
                            else
                                Common.ShowMessage(Resources.Resource.App_MessageTitle, string.Format(Resources.messages.A371, NewName));
                        }
                        else if (ID.StartsWith("FL"))
                        {

                            //keep the original extension when the new name lacks it
                            if (Ext.ToUpper(Common.getculture()) != Path.GetExtension(NewName).ToUpper(Common.getculture()))
                                NewName = NewName + Ext;

                            // Only files with delete flag N in the same parent folder count as
                            // duplicates, and the file itself is excluded.
                            if ((objSQLDB.cmdExecuteScalar("SELECT COUNT(*) FROM CONTAINER WHERE FOLDERID='" + FOLDID.ToString().Replace("'", "''") + "' AND UPPER(FILENAME) ='" + NewName.Replace("'", "''").ToUpper(Common.getculture()) + "' AND FILEDELETEFLAG ='N' AND FILEID<>'" + ID.Replace("'", "''") + "'", false)).ToString() == "0")
                            {
                                objSQLDB.cmdExecuteNonQuery("UPDATE CONTAINER SET FILENAME =N'" + NewName.Replace("'", "''").Trim() + "',FILEACCESSEDDATE =GETDATE() WHERE FILEID='" + ID.Replace("'", "''") + "'", null, null, null, null);
                                Common.AddEvent(FID, AuditEvent.Renamed, string.Format(Resources.Resource.AuditRemarks_FromTo, FNAME, NewName), AuditAccess.Access, 2);
                                // Only the file branch refreshes the recently accessed record.
                                Common.UpdateRecentAccessed(FID);

                                if (blnclickongrid)
                                {
                                    DataTable table = (DataTable)HttpContext.Current.Session["GridData"];
                                    DataRow[] Drow = table.Select("ID='" + FID + "'");
                                    if (Drow.Count() > 0)
                                    {
                                        Drow[0]["NAME"] = NewName;
                                        table.AcceptChanges();
                                        HttpContext.Current.Session["GridData"] = table;
                                    }
                                }
                                ScriptManager.RegisterClientScriptBlock(btnOK, this.GetType(), "", "window.parent.Renam_Close('FILE')", true);
                            }
                            else
                                Common.ShowMessage(Resources.Resource.App_MessageTitle, string.Format(Resources.messages.A372, NewName));

                        }
                    }
                    else if ((objSQLDB.cmdExecuteScalar("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERHEADER IS NULL AND FOLDERID<>'" + FID.Replace("'", "''") + "' AND UPPER (FOLDERNAME)='" + NewName.Replace("'", "''").ToUpper(Common.getculture()).Trim() + "'", false)).ToString() == "0")
                    {
                        objSQLDB.cmdExecuteNonQuery("UPDATE FOLDERSTRUCTURE SET FOLDERNAME =N'" + NewName.Replace("'", "''").Trim() + "',FOLDERACCESSEDDATE =GETDATE() WHERE FOLDERID='" + FID.Replace("'", "''") + "'", null, null, null, null);
                        Common.AddEvent(FID, AuditEvent.Renamed, string.Format(Resources.Resource.AuditRemarks_FromTo, FNAME, NewName), AuditAccess.Access, 2);
                        if (blnclickongrid)
                        {
                            DataTable table = (DataTable)HttpContext.Current.Session["GridData"];
                            DataRow[] Drow = table.Select("ID='" + FID + "'");
                            if (Drow.Count() > 0)
                            {
                                Drow[0]["NAME"] = NewName;
                                table.AcceptChanges();
                                HttpContext.Current.Session["GridData"] = table;
                            }
                        }
                        // The argument passed to Renam_Close tells the parent window which kind of
                        // item was renamed: FILE, FOLDER or CABINET.
                        ScriptManager.RegisterClientScriptBlock(btnOK, this.GetType(), "", "window.parent.Renam_Close('CABINET')", true);
                    }
                    else
                        Common.ShowMessage(Resources.Resource.App_MessageTitle, string.Format(Resources.messages.A373, NewName));

                }
                else if (NewName.Trim() == "")
                    Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A98);
                else
                {
                    ScriptManager.RegisterClientScriptBlock(btnOK, this.GetType(), "", "window.Win_Close()", true);
                }
                // Paths that fall through to here close the connection. Early returns and
                // exceptions close it in the finally block below.
                objSQLDB.closeConnection();
                objSQLDB.Dispose();
                // Clearing the reference is what stops the finally block from closing the
                // connection a second time.
                objSQLDB = null;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                if (objSQLDB != null)
                {
                    objSQLDB.closeConnection();
                    objSQLDB.Dispose();
                    objSQLDB = null;
                }
            }
        }

    }
}
