/*
 * Lets the user list, add, rename and delete flag records, each tied to one PNG from the
 * images\Flags folder, and offers in the image combo only the PNGs that no existing flag uses. The
 * first request loads the flags into dtFlag and keeps them in ViewState. It then builds
 * dtRemFlagIcon from the folder minus the paths held in myarray, and binds both tables. Later
 * postbacks branch on the client's event argument: "Edit" puts the focused row into the form,
 * "Delete" removes it, and "Save" inserts or updates depending on hdnstrRecMode. Each branch
 * reloads the tables from ViewState, changes them in step with the database and rebinds, so the
 * grid and combo need no re-query.
 */
using System;
using System.Data;
using System.Configuration;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Threading;
using System.Globalization;
using System.IO;
using DBOperation;
using System.Collections.Generic;
using System.Linq;

namespace EvlaVia
{
    public partial class Flag : System.Web.UI.Page
    {

        /// <summary>
        /// Connection wrapper, created anew by the Delete and Save branches just before they run
        /// their statements.
        /// </summary>
        clsSQLDBOperation objDB;
        /// <summary>
        /// Flag rows shown in the grid; the code reads FLAGID, FLGNAME, FLAGIMAGEID and FLAGPATH
        /// from it, and FLAGPATH holds a relative path such as images\Flags\7.png.
        /// </summary>
        DataTable dtFlag;
        /// <summary>
        /// Images still free for selection; FLAGID here is the file name without extension, so "7"
        /// for 7.png, the same value the combo returns and FLAGIMAGEID stores.
        /// </summary>
        DataTable dtRemFlagIcon;
        /// <summary>
        /// FLAGPATH values of the existing flags; filled only on the first request and read by
        /// IsNOTdotAPSIM while the file list is filtered.
        /// </summary>
        object[] myarray;

        #region "UI Culture"
        /// <summary>
        /// Both cultures come from the LNCulture app setting; passing false makes CultureInfo
        /// ignore user overrides in the server's regional settings, so formatting and resource
        /// lookups follow the configured culture.
        /// </summary>
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        #endregion

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                #region "Page Load"

                Common.CheckUserLogin(false);

                // Applied on every request, postbacks included, since it sits before the
                // IsPostBack branch.
                gdFlag.ControlStyle.BackColor = System.Drawing.Color.White;

                if (!IsPostBack)
                {
                    dtFlag = new DataTable();
                    dtFlag = new clsGetIcon().getFlagIcon();
                    // Stored so the postback branches can change the flag list without reading the
                    // database again.
                    ViewState["dtFlag"] = dtFlag;
                    gdFlag.DataSource = dtFlag;
                    gdFlag.DataBind();

                    dtRemFlagIcon = new DataTable();
                    dtRemFlagIcon.Columns.Add(new DataColumn("FLAGPATH", System.Type.GetType("System.String")));
                    dtRemFlagIcon.Columns.Add(new DataColumn("FLAGTEXT", System.Type.GetType("System.String")));
                    dtRemFlagIcon.Columns.Add(new DataColumn("FLAGID", System.Type.GetType("System.String")));

                    DataRow dr = null;
                    // Returns full physical paths, such as C:\site\images\Flags\7.png, in no
                    // guaranteed order; the combo lists images in this order.
                    string[] flag = Directory.GetFiles(Server.MapPath("~/images/Flags"), "*.png"); //get only png files

                    #region "Get Used Flags as Array "

                    // Must run before the FindAll below, because the predicate reads myarray; with
                    // two flags it holds, for example, images\Flags\3.png and images\Flags\7.png.
                    myarray = ConvertToArray(dtFlag, dtFlag.Columns["FLAGPATH"].ColumnName);


                    #endregion

                    #region "Remove Used Flags From Possible Images List "

                    // Keeps a file only when its path from "images" onward is not among the used
                    // paths: ...\images\Flags\7.png yields images\Flags\7.png, which matches a
                    // FLAGPATH and is dropped, while 5.png stays. The comparison is exact and
                    // case-sensitive.
                    String[] array = Array.FindAll(flag, IsNOTdotAPSIM);

                    #endregion


                    for (int i = 0; i < array.Length; i++)
                    {
                        // A file named -1.png is never offered, even when no flag uses it.
                        if (Path.GetFileNameWithoutExtension(array[i].ToString()).ToString() != "-1")
                        {
                            dr = dtRemFlagIcon.NewRow();
                            dr["FLAGPATH"] = String.Concat(@"images\Flags\", Path.GetFileName(array[i].ToString()));
                            dr["FLAGTEXT"] = "";
                            dr["FLAGID"] = Path.GetFileNameWithoutExtension(array[i].ToString());
                            dtRemFlagIcon.Rows.Add(dr);
                        }
                    }

                    cmbFlag.DataSource = dtRemFlagIcon;
                    // Saved so later postbacks can add images to this list and remove them from
                    // it.
                    ViewState["dtRemFlagIcon"] = dtRemFlagIcon;
                    cmbFlag.DataBind();
                }
                else
                {

                    // postEventArgumentID is the page's name for the __EVENTARGUMENT form field,
                    // so this reads the argument the client sent with its postback.
                    if (Request[postEventArgumentID] == "Edit")
                    {
                        // Makes the next "Save" postback take the update path instead of the
                        // insert path.
                        hdnstrRecMode.Value = "Edit";
                        txtName.Text = gdFlag.GetRowValues(gdFlag.FocusedRowIndex, "FLGNAME").ToString();
                        dtRemFlagIcon = (DataTable)ViewState["dtRemFlagIcon"];

                        #region "Add current File for Editing"

                        // The focused flag's own image was filtered out of the free list, so it is
                        // added back here to let the combo show it as selected; the row goes to
                        // the end of the list.
                        DataRow dr = dtRemFlagIcon.NewRow();
                        dr["FLAGPATH"] = @"images\Flags\" + gdFlag.GetRowValues(gdFlag.FocusedRowIndex, "FLAGIMAGEID").ToString() + ".png";
                        dr["FLAGTEXT"] = "";
                        dr["FLAGID"] = gdFlag.GetRowValues(gdFlag.FocusedRowIndex, "FLAGIMAGEID").ToString();
                        dtRemFlagIcon.Rows.Add(dr);

                        #endregion

                        cmbFlag.DataSource = dtRemFlagIcon;
                        cmbFlag.DataBind();

                        cmbFlag.Value = gdFlag.GetRowValues(gdFlag.FocusedRowIndex, "FLAGIMAGEID").ToString();

                    }
                    else if (Request[postEventArgumentID] == "Delete")
                    {
                        DataRow dr;
                        string stri;
                        string strFlagimgid;
                        DataRow[] drow = null;
                        try
                        {
                            // With an empty grid there is no focused row to read, so nothing is
                            // deleted, but the combo panel still refreshes.
                            if (gdFlag.VisibleRowCount > 0)
                            {
                                // Apostrophes are doubled because the id is placed inside quoted
                                // SQL and filter literals; for example, a'b becomes a''b.
                                stri = gdFlag.GetRowValues(gdFlag.FocusedRowIndex, "FLAGID").ToString().Replace("'", "''");
                                strFlagimgid = gdFlag.GetRowValues(gdFlag.FocusedRowIndex, "FLAGIMAGEID").ToString();

                                objDB = new clsSQLDBOperation(Common.GetConnStr());
                                objDB.OpenConnection();
                                // The flag row is deleted first, then each workflow column in
                                // WFMASTER and WFSTEPTRANSITIONS that held this id is reset to 0.
                                objDB.cmdExecuteNonQuery("DELETE FROM FLAGMASTER WHERE FLAGID ='" + stri + "'");
                                objDB.cmdExecuteNonQuery("UPDATE WFMASTER SET TRANSFLAGID=0 WHERE TRANSFLAGID ='" + stri + "'");
                                objDB.cmdExecuteNonQuery("UPDATE WFMASTER SET CTRANSFLAGID=0 WHERE CTRANSFLAGID ='" + stri + "'");
                                objDB.cmdExecuteNonQuery("UPDATE WFSTEPTRANSITIONS SET TRANSFLAGID=0 WHERE TRANSFLAGID ='" + stri + "'");


                                dtFlag = (DataTable)ViewState["dtFlag"];


                                // Finds the cached copy by id; only the first match is removed.
                                drow = dtFlag.Select("[" + dtFlag.Columns["FLAGID"].ToString() + "] = '" + stri + "'");
                                if (drow.Length != 0)
                                {
                                    dtFlag.Rows.Remove(drow[0]);
                                }
                                // Commits the row changes so the stored table carries no pending
                                // row states.
                                dtFlag.AcceptChanges();

                                gdFlag.DataSource = dtFlag;
                                gdFlag.DataBind();
                                // Focus goes back to the first row because the removed row may
                                // have been the focused one.
                                gdFlag.FocusedRowIndex = 0;


                                dtRemFlagIcon = (DataTable)ViewState["dtRemFlagIcon"];

                                // The deleted flag's image becomes free again and is appended to
                                // the end of the combo list.
                                dr = dtRemFlagIcon.NewRow();
                                dr["FLAGPATH"] = @"images\Flags\" + strFlagimgid + ".png";
                                dr["FLAGTEXT"] = "";
                                dr["FLAGID"] = strFlagimgid;
                                dtRemFlagIcon.Rows.Add(dr);
                                dtRemFlagIcon.AcceptChanges();

                                cmbFlag.DataSource = dtRemFlagIcon;
                                cmbFlag.DataBind();
                            }
                            // Re-renders the update panel that holds the combo, so the changed
                            // list reaches the browser on a partial postback.
                            flagCombo.Update();
                        }
                        catch (Exception ex)
                        {
                            Common.Error_Display(ex);
                        }
                    }
                    else if (Request[postEventArgumentID] == "Save")
                    {
                        DataRow dr;
                        string objid = "";
                        DataRow[] drow = null;
                        String strname = txtName.Text.Trim().ToString();
                        try
                        {
                            // A blank name and a missing image both show the same message, A189.
                            if (strname == "")
                            {
                                Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A189);
                                return;
                            }

                            // SelectedIndex is -1 when no image is chosen in the combo.
                            if (cmbFlag.SelectedIndex == -1)
                            {
                                Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A189);
                                return;
                            }

                            // The name is refused when Common.Checkstring returns true for the
                            // listed characters or when the name begins with a period; the message
                            // appends the character list.
                            if (Common.Checkstring(ref strname, "!&|^:'{}[]()-+") || strname.StartsWith("."))
                            {
                                Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A189 + "\r\n" + "!&|^:'{}[]()-+");
                                txtName.Focus();
                                return;
                            }

                            objDB = new clsSQLDBOperation(Common.GetConnStr());
                            objDB.OpenConnection();

                            // Inserts when the hidden mode is "Save" and updates when it is "Edit"
                            // (set by the Edit postback); with any other value the branch only
                            // refreshes the panel.
                            if (hdnstrRecMode.Value.ToString() == "Save")
                            {

                                // Any existing flag with the same name or the same image id blocks
                                // the insert, so through this path each image belongs to one flag;
                                // a combo value of "7" is compared as the number 7.
                                if ((int)objDB.cmdExecuteScalar("SELECT COUNT(*) FROM FLAGMASTER WHERE FLGNAME ='" + strname.Replace("'", "''") + "' OR FLAGIMAGEID =" + Convert.ToInt32(cmbFlag.Value)) > 0)
                                {
                                    Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A194);
                                    return;
                                }

                                //generate max no.
                                objid = Common.GETMAXNO("FLAG", "", 10);

                                // The image id goes in unquoted as an integer, while the id and
                                // the name are quoted strings.
                                objDB.cmdExecuteNonQuery("INSERT INTO FLAGMASTER (FLAGID, FLGNAME, FLAGIMAGEID) VALUES('" + objid.Trim() + "'," +
                                                          "'" + strname.Replace("'", "''") + "'" + "," +
                                                          Convert.ToInt32(cmbFlag.Value) + ")");

                                dtFlag = (DataTable)ViewState["dtFlag"];
                                // The new row is mirrored into the cached table so the grid shows
                                // it without a re-query; for image 7, FLAGPATH becomes
                                // images\Flags\7.png.
                                dr = dtFlag.NewRow();
                                dr["FLAGID"] = objid.Trim();
                                dr["FLGNAME"] = strname;
                                dr["FLAGIMAGEID"] = cmbFlag.Value;
                                dr["FLAGPATH"] = @"images\Flags\" + cmbFlag.Value + ".png";
                                dtFlag.Rows.Add(dr);
                                dtFlag.AcceptChanges();

                                gdFlag.DataSource = dtFlag;
                                gdFlag.DataBind();

                                dtRemFlagIcon = (DataTable)ViewState["dtRemFlagIcon"];
                                // The chosen image leaves the free list by matching its value, for
                                // example "7", against FLAGID.
                                drow = dtRemFlagIcon.Select("[" + dtRemFlagIcon.Columns["FLAGID"].ToString() + "] = '" + cmbFlag.Value + "'");

                                if (drow.Length != 0)
                                {
                                    dtRemFlagIcon.Rows.Remove(drow[0]);
                                }

                                dtRemFlagIcon.AcceptChanges();

                                cmbFlag.DataSource = dtRemFlagIcon;
                                cmbFlag.DataBind();


                            }
                            else if (hdnstrRecMode.Value.ToString() == "Edit")
                            {
                                // Writes the new name and image to the focused flag, identified by
                                // its FLAGID.
                                objDB.cmdExecuteNonQuery("UPDATE FLAGMASTER SET FLGNAME ='" + strname.Replace("'", "''") + "'" + "," +
                                                         "FLAGIMAGEID =" + Convert.ToInt32(cmbFlag.Value) + " WHERE FLAGID ='" + gdFlag.GetRowValues(gdFlag.FocusedRowIndex, "FLAGID").ToString().Replace("'", "''") + "'");

                                dtFlag = (DataTable)ViewState["dtFlag"];
                                // Finds the same flag in the cached table and, when found,
                                // overwrites its values to match the update.
                                drow = dtFlag.Select("[" + dtFlag.Columns["FLAGID"].ToString() + "] = '" + gdFlag.GetRowValues(gdFlag.FocusedRowIndex, "FLAGID").ToString() + "'");

                                if (drow.Length != 0)
                                {
                                    drow[0]["FLAGID"] = gdFlag.GetRowValues(gdFlag.FocusedRowIndex, "FLAGID").ToString();
                                    drow[0]["FLGNAME"] = strname;
                                    drow[0]["FLAGIMAGEID"] = cmbFlag.Value;
                                    drow[0]["FLAGPATH"] = @"images\Flags\" + cmbFlag.Value + ".png";
                                }
                                dtFlag.AcceptChanges();

                                gdFlag.DataSource = dtFlag;
                                gdFlag.DataBind();

                                dtRemFlagIcon = (DataTable)ViewState["dtRemFlagIcon"];
                                // The Edit postback re-added the old image, so this removal
                                // restores the list. With old image 3 and new image 5, entry 5 is
                                // removed and 3 stays free. If the image was kept at 3, the
                                // re-added 3 is removed again.
                                drow = dtRemFlagIcon.Select("[" + dtRemFlagIcon.Columns["FLAGID"].ToString() + "] = '" + cmbFlag.Value + "'");

                                if (drow.Length != 0)
                                {
                                    dtRemFlagIcon.Rows.Remove(drow[0]);
                                }

                                dtRemFlagIcon.AcceptChanges();

                                cmbFlag.DataSource = dtRemFlagIcon;
                                cmbFlag.DataBind();

                            }


                            flagCombo.Update();

                        }
                        catch (Exception ex)
                        {
                            Common.Error_Display(ex);
                        }
                    }

                }
                #endregion

            }
            catch (Exception ex)
            {
                // Errors outside the inner handlers are displayed; the finally block still asks
                // the browser to hide its loading panel.
                Common.Error_Display(ex);
            }

            finally
            {
                //Close the loading panel
                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "HideProcessWindow();", true);

            }
        }

        /// <summary>
        /// Predicate for Array.FindAll, where true keeps the file. It cuts the physical path at the
        /// first "images" and checks the rest against myarray. If "images" is absent, Substring(-1)
        /// throws, and a null myarray throws as well; in either case the error is displayed and the
        /// file is kept.
        /// </summary>
        private bool IsNOTdotAPSIM(string s) //remove already used flag image no from options
        {
            try
            {
                return !myarray.Contains(s.Substring(s.IndexOf("images")).ToString());
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            return true;
        }

        /// <summary>
        /// Copies the named column's value from every row, in row order, into an object array; if
        /// the lookup throws, the error is displayed and null is returned.
        /// </summary>
        public object[] ConvertToArray(DataTable dtSource, string columnName)
        {
            try
            {
                List<object> data = new List<object>();

                foreach (DataRow row in dtSource.Rows)
                {
                    data.Add(row[columnName]);
                }
                return data.ToArray();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            return null;
        }
    }
}
