/*
 * Builds an editable list of grid columns and their pixel widths for one folder, then writes the
 * edited widths back into the user's shared column-width table. On the first request, Page_Load
 * chooses between the folder's customised column list and a fixed list of ten columns. It starts
 * every width at 80, overlays widths already held in
 * clsAppSetting.ApplicationSetting.htColumnWidth, and caches the table in Session["GridColWidth"].
 * GrdResize_DataBinding rebinds from that session table whenever the grid binds again, so
 * postbacks do not rebuild it. btnOK_Click reads each row's text box, stores the width through
 * SetGridColumnWidth, asks ClsGrid to apply the widths and then runs the client function
 * btnClose_Refresh.
 */
namespace EvlaVia {
    using System;
    using System.Data;
    using System.Web.UI;
    using System.Web;
    using DevExpress.Web;
    using Resources;
    using DBOperation;
    using System.Globalization;
    using System.Threading;
    using System.Configuration;
    using System.Collections;

    public partial class ColumnsResize : Page
    {
        private clsSQLDBOperation DB;

        /// <summary>
        /// Sets both the formatting culture and the resource culture from the LNCulture app
        /// setting, passing false so the user's machine overrides are ignored. This has to happen
        /// here, before base.InitializeCulture, so resource captions such as clsGrid_Cap_FName
        /// resolve in that language.
        /// </summary>
        protected override void InitializeCulture()
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);

                if (!IsPostBack)
                {
                    // A missing FDID becomes an empty string. Single quotes are doubled because
                    // the value is spliced into SQL string literals below.
                    string FDID = (Request["FDID"] ?? "").Replace("'", "''");
                    DataTable DTBname = new DataTable();
                    DTBname.Columns.Add("COLUMNNAME", System.Type.GetType("System.String"));
                    DTBname.Columns.Add("COLUMNCAP", System.Type.GetType("System.String"));
                    DTBname.Columns.Add("COLUMNSIZE", System.Type.GetType("System.Int32"));

                    DB = new clsSQLDBOperation(Common.GetConnStr());
                    DB.OpenConnection();
                    // The scalar is cast straight to bool and picks the branch: true builds the
                    // list from the folder's stored column settings, false uses the fixed
                    // ten-column list.
                    if ((bool)DB.cmdExecuteScalar("SELECT DBO.ISCUSTOMISECOLUMN('" + FDID + "','" + clsAppSetting.ApplicationSetting.UserID + "')", false))
                    {
                        // Loads this user's stored column settings for the folder in display order
                        // (ORDERID). PROPERTYNAME comes from a left join, so it can be null for a
                        // property ID with no PROPERTIES row.
                        DataSet dsFolderProperty = DB.cmdDataset("SELECT FOLDERID, F.PROPERTYID, ORDERID, USERID,SORTORDER,PROPERTYNAME FROM FOLDERSETTING F LEFT OUTER JOIN PROPERTIES P ON F.PROPERTYID=P.PROPERTYID WHERE FOLDERID='" + FDID + "' AND USERID='" + clsAppSetting.ApplicationSetting.UserID + "' ORDER BY ORDERID");
                        ClsGrid objGrid = new ClsGrid();
                        // When ClsGrid reports true for these rows, the same dataset is refilled
                        // through the ref overload with the rows stored under user ID UR0000
                        // instead.
                        if (objGrid.ToCheck_ALLUSERSetting_Columns(ref dsFolderProperty))
                        {
                            DB.cmdDataset(@"SELECT FOLDERID, F.PROPERTYID, ORDERID, USERID,SORTORDER,PROPERTYNAME FROM FOLDERSETTING F LEFT OUTER JOIN PROPERTIES P ON F.PROPERTYID=P.PROPERTYID WHERE FOLDERID='" + FDID + "' AND USERID='UR0000' ORDER BY ORDERID", ref dsFolderProperty, null);
                        }

                        // NAME is added unconditionally and always comes first, before any stored
                        // setting.
                        DTBname.Rows.Add(new object[] { "NAME", Resources.Resource.clsGrid_Cap_FName, 80 });

                        // Each stored row adds at most one column. The order of the added rows
                        // follows ORDERID.
                        for (short i = 0; i <= dsFolderProperty.Tables[0].Rows.Count - 1; i++)
                        {
                            DTBname.NewRow();
                            // TH0000, DC0000 and SO0000 add no column. Codes DC0001 to DC0010 map
                            // to fixed column names that match the keys used in htColumnWidth.
                            switch (dsFolderProperty.Tables[0].Rows[i]["PROPERTYID"].ToString())
                            {
                                case "TH0000":
                                    {
                                        continue;
                                    }
                                case "DC0000":
                                    {
                                        continue;
                                    }
                                case "SO0000":
                                    {
                                        continue;
                                    }
                                case "DC0001": //Description
                                    {
                                        DTBname.Rows.Add(new object[] { "DESCRIPTION", Resources.Resource.clsColumn_Cap_FDesc, 80 });
                                        break;
                                    }

                                case "DC0002": //Display Size
                                    {
                                        DTBname.Rows.Add(new object[] { "DISPLAY SIZE", Resources.Resource.clsGrid_Cap_DisplaySize, 80 });
                                        break;
                                    }

                                case "DC0003": //Version
                                    {
                                        DTBname.Rows.Add(new object[] { "VERSION", Resources.Resource.clsGrid_Cap_Version, 80 });
                                        break;
                                    }

                                case "DC0004": //Checked Out
                                    {
                                        DTBname.Rows.Add(new object[] { "OUT BY", Resources.Resource.clsGrid_Cap_OutBy, 80 });
                                        break;
                                    }

                                case "DC0005": //PageCount
                                    {
                                        DTBname.Rows.Add(new object[] { "PAGECOUNT", Resources.Resource.clsGrid_Cap_PageCount, 80 });
                                        break;
                                    }

                                case "DC0006": //Modified Date
                                    {
                                        DTBname.Rows.Add(new object[] { "MODIFIED DATE", Resources.Resource.clsGrid_Cap_ModifiedDt, 80 });
                                        break;
                                    }

                                case "DC0007": //Created Date
                                    {
                                        DTBname.Rows.Add(new object[] { "CREATED DATE", Resources.Resource.clsGrid_Cap_CreatedDt, 80 });
                                        break;
                                    }

                                case "DC0008": //Accessed Date
                                    {
                                        DTBname.Rows.Add(new object[] { "ACCESSED DATE", Resources.Resource.clsGrid_Cap_AccessedDt, 80 });
                                        break;
                                    }

                                case "DC0009": //Location
                                    {
                                        DTBname.Rows.Add(new object[] { "LOCATION", Resources.Resource.clsGrid_Cap_Location, 80 });
                                        break;
                                    }

                                case "DC0010":// Document ID
                                    {
                                        DTBname.Rows.Add(new object[] {
                                            "ID", Resources.Resource.clsGrid_Cap_DocID, 80
                                        });
                                        break;
                                    }

                                // Any other property ID becomes its own column name, with
                                // PROPERTYNAME as the caption. For example, a row with PROPERTYID
                                // P1 and PROPERTYNAME Region yields the row P1 / Region / 80.
                                default:
                                    {
                                        DTBname.Rows.Add(new object[] {
                                           dsFolderProperty.Tables[0].Rows[i]["PROPERTYID"].ToString(),
                                           dsFolderProperty.Tables[0].Rows[i]["PROPERTYNAME"].ToString(), 80
                                         });
                                        break;
                                    }
                            }
                        }
                    }
                    else
                    {
                        // Without customisation, the grid shows these ten columns in this order,
                        // each starting at width 80.
                        DTBname.Rows.Add(new object[] { "NAME", Resources.Resource.clsGrid_Cap_FName, 80 });
                        DTBname.Rows.Add(new object[] { "DESCRIPTION", Resources.Resource.clsColumn_Cap_FDesc, 80 });
                        DTBname.Rows.Add(new object[] { "DISPLAY SIZE", Resources.Resource.clsGrid_Cap_DisplaySize, 80 });
                        DTBname.Rows.Add(new object[] { "VERSION", Resources.Resource.clsGrid_Cap_Version, 80 });
                        DTBname.Rows.Add(new object[] { "OUT BY", Resources.Resource.clsGrid_Cap_OutBy, 80 });
                        DTBname.Rows.Add(new object[] { "PAGECOUNT", Resources.Resource.clsGrid_Cap_PageCount, 80 });
                        DTBname.Rows.Add(new object[] { "MODIFIED DATE", Resources.Resource.clsGrid_Cap_ModifiedDt, 80 });
                        DTBname.Rows.Add(new object[] { "CREATED DATE", Resources.Resource.clsGrid_Cap_CreatedDt, 80 });
                        DTBname.Rows.Add(new object[] { "ACCESSED DATE", Resources.Resource.clsGrid_Cap_AccessedDt, 80 });
                        DTBname.Rows.Add(new object[] { "ID", Resources.Resource.clsGrid_Cap_DocID, 80 });
                    }

                    // Overlays saved widths by exact column-name match, stopping at the first
                    // match. For example, an entry VERSION→120 turns the VERSION row's COLUMNSIZE
                    // from 80 to 120. Keys that match no row are ignored.
                    foreach (DictionaryEntry ht in clsAppSetting.ApplicationSetting.htColumnWidth)
                    {
                        for (int j = 0; j <= DTBname.Rows.Count - 1; j++)
                        {
                            if (DTBname.Rows[j]["COLUMNNAME"].ToString() == ht.Key.ToString())
                            {
                                DTBname.Rows[j]["COLUMNSIZE"] = Convert.ToInt32(ht.Value);
                                break;
                            }
                        }
                    }

                    // The table goes into the session before DataBind. The DataBinding handler
                    // then finds it and keeps the same source on later binds.
                    GrdResize.DataSource = DTBname;
                    HttpContext.Current.Session["GridColWidth"] = DTBname;
                    GrdResize.DataBind();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Inserts or overwrites the width for one column name in the shared htColumnWidth table,
        /// so repeated saves replace earlier values instead of adding duplicates.
        /// </summary>
        private void SetGridColumnWidth(string fieldName, int wid)
        {
            if (!clsAppSetting.ApplicationSetting.htColumnWidth.Contains(fieldName))
            {
                clsAppSetting.ApplicationSetting.htColumnWidth.Add(fieldName, wid);
            }
            else
            {
                clsAppSetting.ApplicationSetting.htColumnWidth[fieldName] = wid;
            }
        }

        /// <summary>
        /// Walks every visible grid row in order. A row with a non-integer width stops the loop
        /// with message A342 and focuses that box. Widths from rows before it have already been
        /// stored by then.
        /// </summary>
        protected void btnOK_Click(object sender, EventArgs e)
        {
            try
            {
                ASPxTextBox txtColumnSize;
                GridViewDataColumn gcolColumnSize = (GridViewDataColumn)(GrdResize.Columns["COLUMNSIZE"]);

                for (int i = 0; i <= GrdResize.VisibleRowCount - 1; i++)
                {
                    // The width editor is the txtSize template control in the COLUMNSIZE column of
                    // row i.
                    txtColumnSize = (ASPxTextBox)(GrdResize.FindRowCellTemplateControl(i, gcolColumnSize, "txtSize"));
                    if (!int.TryParse(txtColumnSize.Text, out _))
                    {
                        Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A342);
                        txtColumnSize.Focus();
                        return;
                    }

                    // The key is the row's COLUMNNAME, such as DISPLAY SIZE or a property ID, so
                    // it lines up with the overlay step in Page_Load.
                    SetGridColumnWidth(GrdResize.GetRowValues(i, "COLUMNNAME").ToString(), int.Parse(txtColumnSize.Text));
                }

                ClsGrid objgrid = new ClsGrid();
                // This runs only after every row has been stored, so ClsGrid sees the complete set
                // of new widths.
                objgrid.setColumnWidth();

                // Emits a call to the client-side function btnClose_Refresh once the widths are
                // applied.
                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "btnClose_Refresh();", true);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        protected void GrdResize_HtmlRowCreated(object sender, ASPxGridViewTableRowEventArgs e)
        {
        }

        /// <summary>
        /// On postbacks, DataSource is not reassigned by Page_Load, so each rebind takes the table
        /// cached in Session["GridColWidth"]. If the session holds nothing, the current DataSource
        /// is left as is.
        /// </summary>
        protected void GrdResize_DataBinding(object sender, EventArgs e)
        {
            if (HttpContext.Current.Session["GridColWidth"] != null)
            {
                GrdResize.DataSource = Session["GridColWidth"];
            }
        }
    }
}
