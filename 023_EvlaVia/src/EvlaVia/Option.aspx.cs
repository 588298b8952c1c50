/*
 * Drives a user options page: on first load it fills the controls from the session's user settings
 * and the application settings, and reads the database for whether the user signs in through
 * Active Directory and whether two-factor login is switched on. Postbacks with a "MYSHARE" event
 * argument load the user's share links into gvShare, and "DELETESHARE##id" arguments delete one
 * link. btnOk_Click writes the choices back to the session, the hidden fields and the USERMASTER
 * row. objDB is shared by the load, share and delete paths, and CloseDB releases it. The grid
 * table is kept in ViewState between requests so deletes can drop a row without querying again.
 */
using System;
using System.Web.UI;
using System.Configuration;
using Resources;
using System.Web;
using System.Threading;
using System.Data;
using System.Collections.Generic;
using DBOperation;
using System.Globalization;
using System.IO;
using System.Web.UI.WebControls;
using JalraVex.MelranexUserSettings;
using JalraVex;
using DevExpress.Web;
using System.Net.NetworkInformation;
using System.Web.UI.WebControls.WebParts;

namespace EvlaVia
{
    public partial class Option : Page
    {
        #region Declaration
        
        /// <summary>
        /// Connection wrapper shared by Page_Load, myShare and btnDelete_Click; CloseDB closes,
        /// disposes and nulls it, so it is only valid inside the request step that opened it.
        /// </summary>
        clsSQLDBOperation objDB;
       
        /// <summary>
        /// Grid source built by myShare and stored in ViewState["dtTable"], where the delete paths
        /// read it back on later postbacks.
        /// </summary>
        private DataTable dtTable;
        /// <summary>
        /// Row being filled by the myShare loop; it is only used inside that loop.
        /// </summary>
        private DataRow dr;
        /// <summary>
        /// Scratch text for the "n KB" size built in myShare.
        /// </summary>
        private string strSize;

        #endregion

        #region Override

        /// <summary>
        /// Both the culture and the UI culture come from the LNCulture app setting, with user
        /// overrides turned off. Because this runs before controls load, resource lookups and the
        /// grid's short-date format in myShare follow the configured culture rather than the
        /// browser's.
        /// </summary>
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);

            base.InitializeCulture();
        }

        #endregion

        #region Events

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // The login check runs on every request, postbacks included.
                Common.CheckUserLogin(false);
               
                if (!IsPostBack)
                {
                    // The stored idle-logout value is a number of minutes or zero, and zero means
                    // the feature is off. The spinner always shows the value and can only be
                    // edited while the checkbox is ticked.
                    int val = Convert.ToInt32(((UserSettings)HttpContext.Current.Session["objUserSettings"]).GetTagCodeValue(UserSettings.UserProperty.AutomaticLogoutIfBrowserIsIdle));
                    if (val > 0)
                    {
                        chkLogOut.Checked = true;
                    }
                    else
                    {
                        chkLogOut.Checked = false;
                    }

                    spnLogout.Text  = val.ToString();
                    spnLogout.ClientEnabled = chkLogOut.Checked;

                    // The stored flag goes through a 16-bit integer before Convert.ToBoolean, so
                    // any nonzero value ticks the box.
                    if (Convert.ToBoolean(Convert.ToInt16(((UserSettings)HttpContext.Current.Session["objUserSettings"]).GetTagCodeValue(UserSettings.UserProperty.OpenTklInNewBrowserTab))))
                    {
                        chkShowTasInNewkWindow.Checked = true;
                    }
                    else
                    {
                        chkShowTasInNewkWindow.Checked = false;
                    }

                    if (Convert.ToBoolean(Convert.ToInt16(((UserSettings)HttpContext.Current.Session["objUserSettings"]).GetTagCodeValue(UserSettings.UserProperty.ShowDocViewer))))
                    {
                        chkShowDocViewer.Checked = true;
                    }
                    else
                    {
                        chkShowDocViewer.Checked = false;
                    }
                    if (Convert.ToBoolean(Convert.ToInt16(((UserSettings)HttpContext.Current.Session["objUserSettings"]).GetTagCodeValue(UserSettings.UserProperty.ShowSidePane))))
                    {
                        chkShowProfile.Checked = true;
                    }
                    else
                    {
                        chkShowProfile.Checked = false;
                    }
                    // Shows Active Directory when the application's Authentication flag is true,
                    // otherwise the built-in login title.
                    lblAuthenticationVal.Text = clsAppSetting.ApplicationSetting.Authentication ? Resources.Resource.Title_ActiveDirectory : Resources.Resource.Title_Melranex;
                    lblUserVal.Text = clsAppSetting.ApplicationSetting.UserName;
                    txtEmail.Text = clsAppSetting.ApplicationSetting.UserEmail;
                    txtFullName.Text = clsAppSetting.ApplicationSetting.UserFullName;
                    txtDescription.Text = clsAppSetting.ApplicationSetting.UserDescription;

                    // Enabled/Disabled Change Password button if AD User
                    objDB = new clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    // The AUTHENTICATION column of the user's USERMASTER row counts as true for
                    // directory users. For them the change-password button is disabled, because
                    // their password is not kept in USERMASTER.
                    var isADUser = Convert.ToBoolean(objDB.cmdExecuteScalar($"SELECT AUTHENTICATION FROM USERMASTER WHERE USERID='{clsAppSetting.ApplicationSetting.UserID}' AND DELFLAG='1'", false));
                    btnChangePassword.ClientEnabled = !isADUser;

                    // 2FA stuff
                    var disabled2fa_service = objDB.cmdExecuteScalar($"SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='2FA_ENABLE'", false);
                    // The comparison is exact and case-sensitive. Only the text "TRUE" in the
                    // 2FA_ENABLE server setting enables management, and in that case any TWOFAUSER
                    // session entry left from an earlier step is cleared.
                    if (disabled2fa_service.ToString() == "TRUE")
                    {
                        btn2FA_Manage.ClientEnabled = true;
                        lbl2FA_Status.Text = "Enabled";
                        HttpContext.Current.Session["TWOFAUSER"] = null;
                    }
                    else
                    {
                        btn2FA_Manage.ClientEnabled = false;
                        lbl2FA_Status.Text = "Disabled";
                    }
                }
                else
                {
                    // "MYSHARE" is posted when the share-links option is chosen: the copy button
                    // is shown, the grid is loaded, and the title follows the selected list item.
                    if (Request[postEventArgumentID] == "MYSHARE"){ btnCopy.ClientVisible = true; myShare();
                      lblTitle.Text = lstOptions.SelectedItem.Text;
                      imgTitle.ImageUrl = lstOptions.SelectedItem.ImageUrl;
                    }
                    else if (Request[postEventArgumentID].Contains("DELETESHARE"))
                    {
                        // Extracts the token id. For example "DELETESHARE##abc##xyz" becomes
                        // "abc##xyz" after the prefix is removed, and splitting on "##" gives
                        // "abc".
                        string strid = Request[postEventArgumentID].Replace("DELETESHARE##", "").Split(new string[] { "##" }, StringSplitOptions.None)[0];
                        objDB = new clsSQLDBOperation(Common.GetConnStr());
                        objDB.OpenConnection();
                        objDB.cmdExecuteNonQuery(BuildDeleteShareCommand(strid), null, null, null, null);

                        DataTable dt = new DataTable();
                        // This is the table myShare stored. Deleting the matching row and calling
                        // AcceptChanges removes it from the same object ViewState holds, so the
                        // smaller table is what round-trips to the next request.
                        dt = (DataTable)ViewState["dtTable"];
                        foreach (DataRow r in dt.Rows)
                        {
                            if (r["TOKENID"].ToString() == strid)
                            {
                                r.Delete();
                                break;
                            }
                        }
                        dt.AcceptChanges();
                        gvShare.DataSource = dt;
                        gvShare.DataBind();
                        // Edit, copy and delete are only usable while at least one share row
                        // remains.
                        if (dt.Rows.Count > 0)
                        {
                            this.btnEdit.ClientEnabled = true;
                            this.btnCopy.ClientEnabled = true;
                            this.btnDelete.ClientEnabled = true;
                        }
                        else
                        {
                            this.btnEdit.ClientEnabled = false;
                            this.btnCopy.ClientEnabled = false;
                            this.btnDelete.ClientEnabled = false;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                // The finally block always hides the client wait window and releases objDB,
                // whichever branch ran and even after an error.
                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "HideProcessWindow();", true);
                CloseDB();
            }
        }
        protected void btnOk_Click(object sender, EventArgs e)
        {
            try 
            { 
                // Shows the client wait window while the save runs.
                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "showwaitdialog", "ShowProcessWindow();", true);

                // Each setting is written twice: into the typed UserSettings property and into its
                // tag code. An unticked idle box stores 0, which Page_Load reads back as off.
                if (chkLogOut.Checked)
                {
                    ((UserSettings)HttpContext.Current.Session["objUserSettings"]).WebLogOutOnBrowserIdle = Convert.ToInt32(spnLogout.Value);
                    ((UserSettings)HttpContext.Current.Session["objUserSettings"]).SetTagCodeValue(UserSettings.UserProperty.AutomaticLogoutIfBrowserIsIdle, Convert.ToInt32(spnLogout.Value));
                }
                else
                {
                    ((UserSettings)HttpContext.Current.Session["objUserSettings"]).WebLogOutOnBrowserIdle = 0;
                    ((UserSettings)HttpContext.Current.Session["objUserSettings"]).SetTagCodeValue(UserSettings.UserProperty.AutomaticLogoutIfBrowserIsIdle, 0);
                }
                ((UserSettings)HttpContext.Current.Session["objUserSettings"]).ShowTaskInNewTab = chkShowTasInNewkWindow.Checked;
                ((UserSettings)HttpContext.Current.Session["objUserSettings"]).SetTagCodeValue(UserSettings.UserProperty.OpenTklInNewBrowserTab, chkShowTasInNewkWindow.Checked);

                ((UserSettings)HttpContext.Current.Session["objUserSettings"]).WebShowDocumentPreview = chkShowDocViewer.Checked;
                ((UserSettings)HttpContext.Current.Session["objUserSettings"]).SetTagCodeValue(UserSettings.UserProperty.ShowDocViewer, chkShowDocViewer.Checked);

                ((UserSettings)HttpContext.Current.Session["objUserSettings"]).WebShowProfilePanel = chkShowProfile.Checked;
                ((UserSettings)HttpContext.Current.Session["objUserSettings"]).SetTagCodeValue(UserSettings.UserProperty.ShowSidePane, chkShowProfile.Checked);

                // The hidden fields hand the new values to client script: the idle minutes, or "0"
                // when off, and the three flags as "TRUE" or "FALSE".
                hdnIdleTime.Value = chkLogOut.Checked ? spnLogout.Value.ToString() : "0";
                hdnopentaskinnewpage.Value = chkShowTasInNewkWindow.Checked.ToString().ToUpper(Common.getculture());
                hdnshowdocviewer.Value = chkShowDocViewer.Checked.ToString().ToUpper(Common.getculture());
                hdnshowprofile.Value = chkShowProfile.Checked.ToString().ToUpper(Common.getculture());

                // The in-memory application settings change before the database update runs, so if
                // the update fails they already hold the new values.
                clsAppSetting.ApplicationSetting.UserFullName = txtFullName.Text;
                clsAppSetting.ApplicationSetting.UserEmail = txtEmail.Text;
                clsAppSetting.ApplicationSetting.UserDescription = txtDescription.Text;

                clsSQLDBOperation clsDB = new clsSQLDBOperation(Common.GetConnStr());
                // Single quotes in the three text fields are doubled before being placed in the
                // statement. For example O'Neil becomes O''Neil.
                string sqlcmd = String.Format("UPDATE USERMASTER SET FULLNAME ='{0}', EMAIL ='{1}',USERDESC ='{2}' WHERE USERID='{3}'",
                  txtFullName.Text.Replace("'", "''"), txtEmail.Text.Replace("'", "''"), txtDescription.Text.Replace("'", "''"), clsAppSetting.ApplicationSetting.UserID);
                try
                {
                    clsDB.cmdExecuteNonQuery(sqlcmd, null, null, null, null);
                }
                finally
                {
                    // The separate connection is closed and disposed whether or not the update
                    // succeeds.
                    clsDB.closeConnection();
                    clsDB.Dispose();
                }
                // The client close handler is registered only after the update succeeds. An
                // exception skips it and reaches Error_Display instead.
                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "closeWindow", "OnCloseClick();", true);
            }
            catch(Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
       
        #endregion
        #region Method
        /// <summary>
        /// Builds the share-link grid. Admins get every link ordered by expiry and user name, and
        /// other users get only rows whose USERID is their own. Each result row is mapped into
        /// GridTable's columns, and the table is bound and saved to ViewState for the delete paths.
        /// </summary>
        protected void myShare()
        {
            try
            {
                objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();

                dtTable = new DataTable();
                dtTable = GridTable();

                DataSet ds = new DataSet();
                if (clsAppSetting.ApplicationSetting.IsAdmin)
                {
                    ds = objDB.cmdDataset("SELECT S.*,C.FILENAME,C.FILESIZE,C.FILEDESC,F.FOLDERDESC,F.FOLDERNAME,dbo.NAMEPATH(S.FFID,'X') TOOLTIP,DBO.GETUSERNAME(S.USERID) USERNAME FROM SHARELINK S LEFT OUTER JOIN CONTAINER C ON S.FFID = C.FILEID LEFT OUTER JOIN FOLDERSTRUCTURE F ON F.FOLDERID=S.FFID ORDER BY EXPIREDT DESC,USERNAME");
                }
                else
                {
                    ds = objDB.cmdDataset("SELECT S.*,C.FILENAME,C.FILESIZE,C.FILEDESC,F.FOLDERDESC,F.FOLDERNAME,dbo.NAMEPATH(S.FFID,'X') TOOLTIP,DBO.GETUSERNAME(S.USERID) USERNAME FROM SHARELINK S LEFT OUTER JOIN CONTAINER C ON S.FFID = C.FILEID LEFT OUTER JOIN FOLDERSTRUCTURE F ON F.FOLDERID=S.FFID WHERE S.USERID='" + clsAppSetting.ApplicationSetting.UserID + "' ORDER BY EXPIREDT DESC,USERNAME");
                }

                for (int i = 0; i <= ds.Tables[0].Rows.Count-1 ; i++)
                {
                    dr = dtTable.NewRow();
                    
                    dr["FFID"] = ds.Tables[0].Rows[i]["FFID"];
                    dr["EXPIREDT"] = ds.Tables[0].Rows[i]["EXPIREDT"];
                    dr["USERNAME"] = ds.Tables[0].Rows[i]["USERNAME"];

                    // FFID values starting with "FL" are treated as files and take their name,
                    // size and description from CONTAINER. All other values are treated as folders
                    // and take them from FOLDERSTRUCTURE, with a blank size.
                    if (ds.Tables[0].Rows[i]["FFID"].ToString().StartsWith("FL"))
                    {
                        dr["FFNAME"] = ds.Tables[0].Rows[i]["FILENAME"];
                        strSize = ds.Tables[0].Rows[i]["FILESIZE"].ToString();

                        if (strSize == "")
                        {
                            strSize = "0";
                        }
                        // Bytes are divided by 1024 and rounded by Convert.ToInt32, which rounds
                        // halves to even. For example 1536 gives 2 KB, 2560 gives 2 KB, and 512
                        // gives "0 KB", which is then shown as "1 KB". An empty size is treated as
                        // 0 and so also shows 1 KB.
                        strSize = Convert.ToInt32(Convert.ToDouble(strSize) / 1024).ToString() + " KB";
                        if(strSize=="0 KB")
                        {
                            dr["SIZE"] = "1 KB";
                        }
                        else
                        {
                            dr["SIZE"] = strSize;
                        }
                        dr["DESC"] = ds.Tables[0].Rows[i]["FILEDESC"];
                    }
                    else
                    {
                        dr["FFNAME"] = ds.Tables[0].Rows[i]["FOLDERNAME"];
                        dr["SIZE"] = "";
                        dr["DESC"] = ds.Tables[0].Rows[i]["FOLDERDESC"];
                    }
                    
                    dr["TOKENID"] = ds.Tables[0].Rows[i]["TOKENID"];

                    // Password-protected links get the lock icon and others the folder icon. The
                    // icon is only set when the image file exists on disk; otherwise ICON stays
                    // empty.
                    if ((bool)ds.Tables[0].Rows[i]["SETPWD"])
                    {
                        if (File.Exists(HttpContext.Current.Server.MapPath(@"images\Misc\sharelock.png")))
                        {
                            dr["ICON"] = @"images\Misc\sharelock.png";
                        }
                    }
                    else
                    {
                        if (File.Exists(HttpContext.Current.Server.MapPath(@"images\Folder\-1.png")))
                        {
                            dr["ICON"] = @"images\Folder\-1.png";
                        }
                    }

                    dr["TOOLTIP"] = ds.Tables[0].Rows[i]["TOOLTIP"];

                    dtTable.Rows.Add(dr);
                }

                // "Update" is the name of the client-side function the grid calls for custom
                // button clicks. The server callback handler is attached again each time this
                // method runs.
                gvShare.ClientSideEvents.CustomButtonClick = "Update";
                gvShare.CustomButtonCallback += new ASPxGridViewCustomButtonCallbackEventHandler(gvShare_CustomButtonCallback);
                gvShare.DataSource = dtTable;
                ViewState["dtTable"] = dtTable;
                if (dtTable.Rows.Count > 0)
                {
                    this.btnEdit.ClientEnabled = true;
                    this.btnCopy.ClientEnabled = true;
                    this.btnDelete.ClientEnabled = true;
                }
                else
                {
                    this.btnEdit.ClientEnabled = false;
                    this.btnCopy.ClientEnabled = false;
                    this.btnDelete.ClientEnabled = false;
                }

                // Only admins see the owner column, since non-admin rows all belong to the current
                // user.
                if (clsAppSetting.ApplicationSetting.IsAdmin == false)
                {
                    gvShare.Columns["USERNAME"].Visible = false;
                }
                ((GridViewDataDateColumn)(gvShare.Columns["EXPIREDT"])).PropertiesDateEdit.DisplayFormatString = "{0:d}";
                gvShare.DataBind();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                // Closes objDB here. The later CloseDB in Page_Load's finally then finds it null
                // and does nothing.
                CloseDB();
            }
        }
        /// <summary>
        /// Defines the nine columns myShare fills. EXPIREDT is a DateTime so the grid's date column
        /// can format and compare it, and ICON is left as object.
        /// </summary>
        public DataTable GridTable()
        {
            DataTable dt = new DataTable();

            try
            {
                DataColumn[] col = new DataColumn[9];
                col[0] = new DataColumn("FFID", Type.GetType("System.String"));
                col[1] = new DataColumn("FFNAME", Type.GetType("System.String"));
                col[2] = new DataColumn("DESC", Type.GetType("System.String"));
                col[3] = new DataColumn("SIZE", Type.GetType("System.String"));
                col[4] = new DataColumn("TOKENID", Type.GetType("System.String"));
                col[5] = new DataColumn("ICON", Type.GetType("System.Object"));
                col[6] = new DataColumn("TOOLTIP", Type.GetType("System.String"));
                col[7] = new DataColumn("EXPIREDT", Type.GetType("System.DateTime"));
                col[8] = new DataColumn("USERNAME", Type.GetType("System.String"));
                dt.Columns.AddRange(col);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

            return dt;
        }
        protected void gvShare_CustomButtonCallback(object sender, DevExpress.Web.ASPxGridViewCustomButtonCallbackEventArgs e)
        {
        }
        public void DeleteShare() { }
        #endregion

        protected void gvShare_HtmlDataCellPrepared(object sender, ASPxGridViewTableDataCellEventArgs e)
        {
            try
            {
                if (e.CellValue != null || e.CellValue != DBNull.Value)
                {
                    // Every cell in a row gets that row's TOOLTIP as its hover title.
                    e.Cell.Attributes.Add("title", e.GetValue("TOOLTIP").ToString());
                    // A row whose expiry is earlier than the server's local current time is drawn
                    // in red. A missing expiry leaves it unmarked.
                    if (e.GetValue("EXPIREDT") != DBNull.Value && Convert.ToDateTime(e.GetValue("EXPIREDT")) < DateTime.Now)
                    {
                        e.Cell.ForeColor = System.Drawing.Color.Red;
                    }
                } 
            }
            catch (Exception ex) { Common.Error_Display(ex); }
        }

        /// <summary>
        /// Grid callbacks rebuild the share list from the database and refresh the title from the
        /// selected option.
        /// </summary>
        protected void gvShare_CustomCallback(object sender, ASPxGridViewCustomCallbackEventArgs e)
        {
            try
            {
                myShare();
                lblTitle.Text = lstOptions.SelectedItem.Text;
                imgTitle.ImageUrl = lstOptions.SelectedItem.ImageUrl;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        protected void lnkDelete_Click(object sender, EventArgs e)
        {
            myShare();
        }

        /// <summary>
        /// The token id has its quotes doubled, so for example a'b becomes 'a''b'. For non-admins
        /// the statement is also limited to their own USERID, so a token owned by someone else
        /// matches no rows and nothing is deleted.
        /// </summary>
        private string BuildDeleteShareCommand(string strid)
        {
            string sqlcmd = "DELETE FROM SHARELINK WHERE TOKENID='" + strid.Replace("'", "''") + "'";
            if (!clsAppSetting.ApplicationSetting.IsAdmin)
            {
                sqlcmd += " AND USERID='" + clsAppSetting.ApplicationSetting.UserID + "'";
            }
            return sqlcmd;
        }

        /// <summary>
        /// The null check and reset let this be called more than once per request, as happens when
        /// myShare runs inside Page_Load.
        /// </summary>
        private void CloseDB()
        {
            if (objDB != null)
            {
                objDB.closeConnection();
                objDB.Dispose();
                objDB = null;
            }
        }

        protected void btnDelete_Click(object sender, EventArgs e)
        {
            // Parses the token id the same way as the DELETESHARE branch of Page_Load, then
            // deletes it through BuildDeleteShareCommand.
            string strid = Request[postEventArgumentID].Replace("DELETESHARE##", "").Split(new string[] { "##" }, StringSplitOptions.None)[0];
            objDB = new clsSQLDBOperation(Common.GetConnStr());
            objDB.OpenConnection();
            try
            {
                objDB.cmdExecuteNonQuery(BuildDeleteShareCommand(strid), null, null, null, null);
            }
            finally
            {
                // The connection is released before the ViewState table is edited, so the local
                // row removal does not depend on the database.
                CloseDB();
            }

            // Removes the deleted token from the stored table and binds again, so the grid updates
            // without a new query.
            DataTable dt = new DataTable();
            dt = (DataTable)ViewState["dtTable"];
            foreach (DataRow r in dt.Rows)
            {
                if (r["TOKENID"].ToString() == strid)
                {
                    r.Delete();
                    break;
                }
            }
            dt.AcceptChanges();
            gvShare.DataSource = dt;
            gvShare.DataBind();
        }

        }
}
