/*
 * Edits an in-memory table of security rights for users and groups that is kept in
 * Session["dtSecurity"]; nothing in this class writes to the database. On the first request,
 * Page_Load seeds an administrator-group row when the table is empty, snapshots the table into
 * Session["dtSecurityOriginal"] and binds gdRight. Later postbacks are driven by the event
 * argument: CANCEL restores the snapshot, REMOVE deletes the focused row, and an Update_GvSecurity
 * message adds or edits a row through UpdateSecurity. Rights are stored one character per column,
 * starting at column index 2.
 */
namespace EvlaVia {
    using System;
    using System.Data;
    using System.Web.UI;
    using System.Web.UI.WebControls;
    using DevExpress.Web;
    using Resources;

    public partial class ConfigSecurity : Page
    {
        private DataTable dtTemp;
        private DataTable dtSecurity;

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);

                if (!IsPostBack)
                {
                    // Expects Session["dtSecurity"] to already hold a table with GUID and USER
                    // columns and rights columns up to index 13.
                    dtTemp = (DataTable)Session["dtSecurity"];

                    if (dtTemp.Rows.Count == 0)
                    {
                        // An empty table gets one row for group GR0001, captioned with the
                        // AdministratorGroup resource, with "Y" in all twelve rights columns
                        // (indexes 2 to 13).
                        DataRow drSecu = dtTemp.NewRow();
                        drSecu["GUID"] = "GR0001";
                        drSecu["USER"] = Resources.Resource.AdministratorGroup;

                        for (int i = 2; i <= 13; i++)
                        {
                            drSecu[i] = "Y";
                        }

                        dtTemp.Rows.Add(drSecu);
                    }

                    // The snapshot is a copy, so edits made later to Session["dtSecurity"] do not
                    // change what CANCEL restores.
                    Session["dtSecurityOriginal"] = dtTemp.Copy();
                    FillGridRight();
                }
                else
                {
                    if (Request[postEventArgumentID] == "CANCEL")
                    {
                        // Copies the snapshot back again, so the restored table and the snapshot
                        // remain separate objects and CANCEL can be repeated.
                        dtTemp = (DataTable)Session["dtSecurityOriginal"];
                        if (dtTemp != null)
                        {
                            Session["dtSecurity"] = dtTemp.Copy();
                        }
                    }
                    else if (Request[postEventArgumentID] == "REMOVE")
                    {
                        DataTable dt = (DataTable)Session["dtSecurity"];
                        try
                        {
                            // Rows.Find needs a primary key, so GUID is made the key first. A
                            // duplicate GUID in the table makes this assignment throw, and the
                            // inner catch reports it.
                            DataColumn[] dc = new DataColumn[1];
                            dc[0] = dt.Columns["GUID"];
                            dt.PrimaryKey = dc;
                            // Removes the row whose GUID matches the grid's focused row, then
                            // rebinds and stores the shrunken table.
                            string UGID = Convert.ToString(gdRight.GetRowValues(gdRight.FocusedRowIndex, "GUID"));
                            dt.Rows.Remove(dt.Rows.Find(UGID)); 
                            gdRight.DataSource = dt;
                            gdRight.DataBind();
                            Session["dtSecurity"] = dt;
                        }
                        catch (Exception ex)
                        {
                            Common.Error_Display(ex);
                        }
                    }
                    else if (Request[postEventArgumentID].Contains("Update_GvSecurity"))
                    {
                        // The argument must carry four "##"-separated fields after the prefix. For
                        // example, "Update_GvSecurity##E##GR0002##Team##YNYYNNYYNNYN" gives mode
                        // E, ID GR0002, name Team and twelve rights flags. Fewer fields throw and
                        // are reported by the outer catch.
                        string[] qs = Request[postEventArgumentID].Replace("Update_GvSecurity##", "").Split(new string[] { "##" }, StringSplitOptions.None);
                        string mode = qs[0];
                        string UGID = qs[1];
                        string UGName = qs[2];
                        string rights = qs[3];

                        UpdateSecurity(mode, UGID, UGName, rights);
                        gdRight.DataSource = (DataTable)Session["dtSecurity"];
                        gdRight.AutoGenerateColumns = true;
                        gdRight.DataBind();
                        UPConfigSecurity.Update();
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Binds the session table and then applies the fixed column layout; the layout must follow
        /// DataBind because the columns exist only after binding.
        /// </summary>
        protected void FillGridRight()
        {
            try
            {
                dtSecurity = (DataTable)Session["dtSecurity"];
                gdRight.DataSource = dtSecurity;
                gdRight.DataBind();
                SecurityGridSetting(gdRight);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Hides column 0 and sets widths of 80px for column 1 and 60px for columns 2 to 13. A grid
        /// with fewer than 14 columns throws here, and the error is displayed.
        /// </summary>
        public void SecurityGridSetting(ASPxGridView gdRight)
        {
            try
            {
                gdRight.Columns[0].VisibleIndex = -1;
                gdRight.Columns[1].Width = Unit.Pixel(80);
                gdRight.Columns[2].Width = Unit.Pixel(60);
                gdRight.Columns[3].Width = Unit.Pixel(60);
                gdRight.Columns[4].Width = Unit.Pixel(60);
                gdRight.Columns[5].Width = Unit.Pixel(60);
                gdRight.Columns[6].Width = Unit.Pixel(60);
                gdRight.Columns[7].Width = Unit.Pixel(60);
                gdRight.Columns[8].Width = Unit.Pixel(60);
                gdRight.Columns[9].Width = Unit.Pixel(60);
                gdRight.Columns[10].Width = Unit.Pixel(60);
                gdRight.Columns[11].Width = Unit.Pixel(60);
                gdRight.Columns[12].Width = Unit.Pixel(60);
                gdRight.Columns[13].Width = Unit.Pixel(60);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        protected void gdRight_HtmlRowCreated(object sender, ASPxGridViewTableRowEventArgs e)
        {
            try
            {
                // The GUID prefix decides the row's icon: UR gets the user image and GR the group
                // image. Any other prefix leaves the image and label unset.
                string GUID = Convert.ToString(e.GetValue("GUID"));

                Image Fullimage = gdRight.FindRowCellTemplateControl(e.VisibleIndex, null, "img") as Image;
                Label LiUserName = gdRight.FindRowCellTemplateControl(e.VisibleIndex, null, "lblUser") as Label;

                if (GUID.StartsWith("UR"))
                {
                    Fullimage.ImageUrl = "~/images/WorkFlow/user.png";
                    LiUserName.Text = Convert.ToString(e.GetValue("USER"));
                }
                else if (GUID.StartsWith("GR"))
                {
                    Fullimage.ImageUrl = "~/images/WorkFlow/group.png";
                    LiUserName.Text = Convert.ToString(e.GetValue("USER"));
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        private void UpdateSecurity(string mode, string UGID, string UGName, string rights)
        {
            DataRow drSecu = null;
            DataTable dtTemp = new DataTable();

            try
            {
                if (Session["dtSecurity"] != null)
                {
                    dtTemp = (DataTable)Session["dtSecurity"];
                    // Mode E overwrites the rights of the first row whose GUID equals UGID,
                    // character j going into column j + 2. When no row matches, nothing changes.
                    // Any other mode appends a new row.
                    if (mode == "E")
                    {
                        for (int i = 0; i <= dtTemp.Rows.Count - 1; i++)
                        {
                            if (dtTemp.Rows[i]["GUID"].ToString() == UGID)
                            {
                                for (int j = 0; j <= rights.Length - 1; j++)
                                {
                                    dtTemp.Rows[i][j + 2] = rights.Substring(j, 1);
                                }

                                break;
                            }
                        }
                    }
                    else
                    {
                        drSecu = dtTemp.NewRow();
                        // A new row takes the rights the same way. For example, rights "YN" set
                        // column 2 to Y and column 3 to N, and the remaining columns stay at their
                        // defaults.
                        for (int i = 0; i <= rights.Length - 1; i++)
                        {
                            drSecu[i + 2] = rights.Substring(i, 1);
                        }

                        drSecu["GUID"] = UGID;
                        drSecu["USER"] = UGName;
                        dtTemp.Rows.Add(drSecu);
                    }

                    // The table is only touched when a session table exists; otherwise the call
                    // does nothing.
                    Session["dtSecurity"] = dtTemp;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
    }
}
