/*
 * Handles the server-side events of the main file grid, its toolbar and pager, and the workflow
 * master/detail grids on this page. GrdMain_CustomCallback reads a command string from the client
 * and acts on it: it resizes the last visible column, reloads or refills the grid, pastes cut or
 * copied items, stores a column width, reapplies search results, refreshes the focused folder, or
 * selects all rows. Session["GridData"] holds the shared grid data: the fill branches write it,
 * and GrdMain_DataBinding reads it back and picks an icon template from the hidden app-mode field.
 * Handled comparisons in the custom sort set blnSorting and a sort string, and the next
 * CustomJSProperties event saves the sorting and clears the flag. After binding, row keys and
 * security rows are handed to the client script as JS properties.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Data;
using System.Collections.Generic;
using DevExpress.Web;
using DevExpress.Data;

namespace EvlaVia
{
    public partial class Main : System.Web.UI.Page
    {
        /// <summary>
        /// Each branch checks the parameter either by prefix or by exact match, and the first match
        /// wins. A parameter that matches no branch changes nothing.
        /// </summary>
        protected void GrdMain_CustomCallback(object sender, DevExpress.Web.ASPxGridViewCustomCallbackEventArgs e)
        {
            if (e.Parameters.StartsWith("lastcolumnwidth##"))
            {
                // Only the part after the prefix is split, so "lastcolumnwidth##a##b##c" gives
                // strwidths = [a, b, c]. All three are read below, so a callback with fewer parts
                // fails on the index.
                string[] strwidths = e.Parameters.Replace("lastcolumnwidth##", "").Split(new string[] { "##" }, StringSplitOptions.None);
                // The loop adds up the widths of every visible column, and that includes the last
                // one, which is about to change.
                int columnwidth_Without_last = 0;
                foreach (GridViewColumn c in GrdMain.VisibleColumns)
                {
                    columnwidth_Without_last = columnwidth_Without_last + Convert.ToInt32(c.Width.Value);
                }

                // The extra width is the third value minus the first two, the column total and a
                // 12-pixel margin. For example 1000 - 20 - 30 - 800 - 12 = 138, so the last column
                // grows by 138 px. A negative result makes it narrower.
                int upwidth = Convert.ToInt32(strwidths[2]) - Convert.ToInt32(strwidths[0]) - Convert.ToInt32(strwidths[1]) - columnwidth_Without_last - 12;
                // Unit.Pixel(upwidth).Value is just upwidth as a double. The sum is truncated to
                // int and assigned back through Unit's int conversion, which treats the number as
                // pixels.
                GrdMain.Columns[clsAppSetting.ApplicationSetting.strLastVisibleColumn].Width = Convert.ToInt32(GrdMain.Columns[clsAppSetting.ApplicationSetting.strLastVisibleColumn].Width.Value + System.Web.UI.WebControls.Unit.Pixel(upwidth).Value);
            }
            else if (e.Parameters == "REFRESH_GRID")
            {
                RefreshGridFromSession();
            }
            else if (e.Parameters == "Rename")
            {
                // UpdateEdit commits the row that is being edited (the rename). Both update panels
                // are then refreshed so the tabs and the tree show the new name in the same round
                // trip.
                GrdMain.UpdateEdit();
                this.UPMainTabs.Update();
                this.UPMainTree.Update();
            }
            else if (e.Parameters.StartsWith("CutCopyFileFolderList##"))
            {
                // Strips the prefix and splits on "##". The parts are then indexed up to
                // values[4], so a paste callback needs at least five parts.
                string[] values = e.Parameters.Replace("CutCopyFileFolderList##", "").Split(new string[] { "##" }, StringSplitOptions.None);
                string[] arrFilesFolders = values[1].Split(new string[] { "," }, StringSplitOptions.None);
                // Parameters arrive as parts separated by "##". values[1] holds a comma-separated
                // list of items, and values[0], values[2] and values[4] go to CutCopyFileFolder.
                // values[3] is not read. Names the target already holds are offered in the unprocessed list (new
                // version, overwrite or keep both).
                Session["DTDUPFILEFOLDER"] = null;
                // The duplicates dialog opens only when CutCopyFileFolder returns false and has
                // put a duplicates table in Session. Clearing the key just before makes sure
                // duplicates left from an earlier paste can't trigger it. The destination and the
                // operation are URL-encoded so that separators in them can't break the query
                // string.
                if (!this.CutCopyFileFolder(arrFilesFolders, values[2], values[0], values[4]) && Session["DTDUPFILEFOLDER"] != null)
                    ScriptManager.RegisterStartupScript(this, GetType(), "PASTEDUP", "mnuOpen('unprocessedlist.aspx?DEST=" + HttpUtility.UrlEncode(values[2]) + "&OPERATION=" + HttpUtility.UrlEncode(values[0]) + "', 'Paste');", true);

                // The grid is refilled from the focused tree node whatever the paste result was.
                // dtSecurity is cleared first, so FillGrid writes into an empty table and the
                // security rows sent later by GrdMain_DataBound don't pile up.
                using (ClsGrid ClsGrd = new ClsGrid())
                {
                    dtSecurity.Rows.Clear();
                    ClsGrd.FillGrid(GrdMain, this.TreeMain.FocusedNode, ref dtSecurity);
                }
                // Caches the new data source so that a later GrdMain_DataBinding or SearchRefresh
                // works on the same rows without filling again.
                Session["GridData"] = GrdMain.DataSource;
            }
            else if (e.Parameters.StartsWith("WIDTH##"))
            {
                // The first "##" part after the prefix is the column name. For example
                // "WIDTH##NAME##300" gives "NAME". The width stored comes from the grid column
                // itself, not from the callback text.
                string value = e.Parameters.Replace("WIDTH##", "").Split(new string[] { "##" }, StringSplitOptions.None)[0].ToString();
                // The table is keyed by column name. A name that is already present gets its entry
                // overwritten instead of being added a second time.
                if (!clsAppSetting.ApplicationSetting.htColumnWidth.Contains(value))
                {
                    clsAppSetting.ApplicationSetting.htColumnWidth.Add(value, Convert.ToInt32(GrdMain.Columns[value].Width.Value)); //For Column Width Setting Updation
                }
                else
                {
                    clsAppSetting.ApplicationSetting.htColumnWidth[value] = Convert.ToInt32(GrdMain.Columns[value].Width.Value); //For Column Width Setting Updation
                }

                // Calls the binding handler directly, so the grid is rebound from
                // Session["GridData"] with the current icon template.
                this.GrdMain_DataBinding(sender, new EventArgs());
            }
            else if (e.Parameters == "SearchRefresh")
            {
                using (ClsGrid ClsGrd = new ClsGrid())
                {
                    // Reapplies the search to the cached table and doesn't refill from the tree.
                    // If the session key is empty, FillSearch receives null.
                    DataTable r = (DataTable)Session["GridData"];
                    ClsGrd.FillSearch(GrdMain, r);
                }
                this.UPMainTabs.Update();
            }
            else if (e.Parameters == "TREEREFRESH")
            {
                // Remembers the ID of the focused row so that focus can return to the same item
                // after the grid is refilled.
                string SelFolID = "";
                if (GrdMain.FocusedRowIndex != -1)
                { SelFolID = GrdMain.GetRowValues(GrdMain.FocusedRowIndex, "ID").ToString(); }
                using (ClsGrid ClsGrd = new ClsGrid())
                {
                    dtSecurity.Rows.Clear();
                    ClsGrd.FillGrid(GrdMain, this.TreeMain.FocusedNode, ref dtSecurity);
                }
                Session["GridData"] = GrdMain.DataSource;

                if (SelFolID != "")
                {
                    // Focus moves to the row that now has the remembered key, which may sit at a
                    // different visible index after the refill.
                    this.GrdMain.FocusedRowIndex = this.GrdMain.FindVisibleIndexByKeyValue(SelFolID);
                }
                else
                {
                    GrdMain.FocusedRowIndex = -1;
                    // When no row was focused before, focus stays cleared and the preview pane is
                    // reset.
                    SetNoPreview();
                }
                // Tells the client to resize the grid and sets FFID to the remembered ID, which is
                // an empty string when no row was focused.
                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "AdjustGridSize();FFID='" + SelFolID + "';", true);
            }
            else if (e.Parameters == "SELECTALL")
            {
                (sender as ASPxGridView).Selection.SelectAll();
                (sender as ASPxGridView).FocusedRowIndex = 0;
            }
        }

        /// <summary>
        /// Runs while the grid builds its client properties, which happens after any sort
        /// comparisons in the same request. That is why the sorting is saved here, once per
        /// request, and not during each comparison.
        /// </summary>
        protected void GrdMain_CustomJSProperties(object sender, DevExpress.Web.ASPxGridViewClientJSPropertiesEventArgs e)
        {
            try
            {
                if (blnSorting == true)
                {
                    this.SaveSorting();
                    // Clearing the flag means the sort is saved only in requests where CustomSort
                    // actually handled a comparison.
                    blnSorting = false;
                }
            }
            catch (Exception EX)
            {
                Common.Error_Display(EX);
            }
        }

        /// <summary>
        /// Group rows are painted with the SECCOLOR value read as an ARGB integer. When the value
        /// is DBNull the row keeps its default color.
        /// </summary>
        protected void GrdMain_HtmlRowPrepared(object sender, ASPxGridViewTableRowEventArgs e)
        {
            if (e.RowType == GridViewRowType.Group)
            {
                if (e.GetValue("SECCOLOR") != DBNull.Value)
                    e.Row.BackColor = System.Drawing.Color.FromArgb((int)e.GetValue("SECCOLOR"));
            }
        }

        /// <summary>
        /// Icon cells return early and get no tooltip. Every other cell with a non-null value shows
        /// its text as a title tooltip, so the full text can be read when the column cuts it short.
        /// </summary>
        protected void GrdMain_HtmlDataCellPrepared(object sender, ASPxGridViewTableDataCellEventArgs e)
        {
            if (e.DataColumn.FieldName == "ICON" || e.DataColumn.FieldName == "XICON")
            {
                return;
            }
            else if (e.CellValue != null)
            {
                e.Cell.Attributes.Add("title", e.CellValue.ToString());
            }

            if (e.DataColumn.FieldName == "FLAGICON")
            {
                // Flag cells also get a title taken from the FLAGNAME value of the same row, since
                // the cell itself holds only an icon.
                e.Cell.Attributes.Add("title", e.GetValue("FLAGNAME").ToString());
            }

            //OnContext Menu for Browse Attachment From Workflow START>>
            if (!(bool)Session["IsBrowseFromWindow"])
            {
                // Session["IsBrowseFromWindow"] must hold a bool before rendering, because
                // unboxing a missing value throws. The click handler is wired only when that flag
                // is false.
                if (e.DataColumn.FieldName == "CUSTOMPOPUP")
                {
                    // The client handler receives the cell element (through its client ID) and the
                    // row's visible index.
                    e.Cell.Attributes.Add("onclick", string.Format("onContextCellClick({0}, {1})", e.Cell.ClientID, e.VisibleIndex));
                }
            }
            //OnContext Menu for Browse Attachment From Workflow END<<
        }

        /// <summary>
        /// Compares two rows and sets e.Result to -1, 0 or 1. Setting e.Handled makes the grid use
        /// that result. Rows whose ID starts with "FD", and rows with no ID, come before all other
        /// rows in both sort directions: the grid reverses Result when sorting descending, so those
        /// rows are shifted to the opposite end of the key range in that case. Every handled
        /// comparison also writes sortString.
        /// </summary>
        void CustomSort(CustomColumnSortEventArgs e)
        {
            try
            {
                // The section and icon columns return without setting Handled, so the grid's own
                // comparison applies. The return also skips setting blnSorting.
                if (e.Column.FieldName == "SECTIONNAME" || e.Column.FieldName == "ICON" || e.Column.FieldName == "XICON" || e.Column.FieldName == "FLAGICON" || e.Column.FieldName == "ICON")
                {
                    return;
                }
                else if (e.Column.FieldName == "DISPLAY SIZE")
                {
                    Int64 value1 = 0;
                    Int64 value2 = 0;

                    if (e.Value1 == null)
                    {
                        value1 = 0;
                    }
                    else
                    {
                        // A size is read only when its text contains "KB". The last three
                        // characters are cut off, so "150 KB" becomes 150. Text without "KB" stays
                        // at 0.
                        if (e.Value1.ToString().Contains("KB"))
                        {
                            value1 = Convert.ToInt64(e.Value1.ToString().Substring(0, e.Value1.ToString().Length - 3));
                        }
                    }

                    if (e.Value2 == null)
                    {
                        value2 = 0;
                    }
                    else
                    {
                        if (e.Value2.ToString().Contains("KB"))
                        {
                            value2 = Convert.ToInt64(e.Value2.ToString().Substring(0, e.Value2.ToString().Length - 3));
                        }
                    }

                    e.Handled = true;
                    if (e.SortOrder == ColumnSortOrder.Ascending)
                    {
                        clsAppSetting.ApplicationSetting.sortString = "SIZE ASC";
                    }
                    else
                    {
                        // When descending, a size of 0 becomes 9999999999. In ascending order 0 is
                        // the smallest value, and in descending order 9999999999 is the largest,
                        // so rows without a size come first in both directions.
                        if (value1 == 0)
                        {
                            value1 = 9999999999;
                        }
                        if (value2 == 0)
                        {
                            value2 = 9999999999;
                        }
                        clsAppSetting.ApplicationSetting.sortString = "SIZE DESC";
                    }

                    if (value1 == value2)
                    {
                        e.Result = 0;
                    }
                    else
                    {
                        e.Result = value1 < value2 ? -1 : 1;
                    }
                }
                else if (e.Column.FieldName == "PAGECOUNT")
                {
                    Int64 value1 = 0;
                    Int64 value2 = 0;

                    if (e.Value1 == null)
                    {
                        value1 = 0;
                    }
                    else
                    {
                        // Page counts are converted directly. A null count is treated as 0 and,
                        // like sizes, ends up first in both directions.
                        value1 = Convert.ToInt64(e.Value1);
                    }

                    if (e.Value2 == null)
                    {
                        value2 = 0;
                    }
                    else
                    {
                        value2 = Convert.ToInt64(e.Value2);
                    }

                    e.Handled = true;
                    if (e.SortOrder == ColumnSortOrder.Ascending)
                    {
                        clsAppSetting.ApplicationSetting.sortString = "PAGECOUNT ASC";
                    }
                    else
                    {
                        if (value1 == 0)
                        {
                            value1 = 9999999999;
                        }
                        if (value2 == 0)
                        {
                            value2 = 9999999999;
                        }
                        clsAppSetting.ApplicationSetting.sortString = "PAGECOUNT DESC";
                    }

                    if (value1 == value2)
                        e.Result = 0;
                    else
                        e.Result = value1 < value2 ? -1 : 1;
                }
                else if (e.Value1 != null && e.Value1.GetType().ToString() == "System.DateTime")
                {
                    Int16 a = 0;
                    if (e.SortOrder == ColumnSortOrder.Ascending)
                    {
                        // Folder rows are shifted by a years offset whose sign follows the sort
                        // direction. With -1000 in ascending order, a 2020 folder date becomes
                        // 1020, which sorts before any file date. With +1000 in descending order
                        // it becomes 3020, which the reversed order puts first.
                        a = -1000;
                        clsAppSetting.ApplicationSetting.sortString = e.Column.FieldName + " ASC";
                    }
                    else
                    {
                        a = 1000;
                        clsAppSetting.ApplicationSetting.sortString = e.Column.FieldName + " DESC";
                    }

                    DateTime value1 = new DateTime();
                    if (e.Value1 == null)
                    {
                        // A missing date becomes 1 January 1111, which puts it among the oldest
                        // dates before any folder shift is applied.
                        value1 = new DateTime(1111, 1, 1);
                    }
                    else
                    {
                        value1 = Convert.ToDateTime(e.Value1);
                    }
                    DateTime value2 = new DateTime();
                    if (e.Value2 == null)
                    {
                        value2 = new DateTime(1111, 1, 1);
                    }
                    else
                    {
                        value2 = Convert.ToDateTime(e.Value2);
                    }

                    if (e.GetRow1Value("ID") != null)
                    {
                        if ((e.GetRow1Value("ID")).ToString().StartsWith("FD"))
                        {
                            value1 = value1.AddYears(a);
                        }
                    }
                    else
                    {
                        value1 = value1.AddYears(a);
                    }

                    if (e.GetRow2Value("ID") != null)
                    {
                        if ((e.GetRow2Value("ID")).ToString().StartsWith("FD"))
                        {
                            value2 = value2.AddYears(a);
                        }
                    }
                    else
                    {
                        value2 = value2.AddYears(a);
                    }

                    e.Handled = true;

                    if (value1 == value2)
                    {
                        e.Result = 0;
                    }
                    else
                    {
                        e.Result = value1 < value2 ? -1 : 1;
                    }
                }
                else
                {
                    string strValue1 = "";
                    string strValue2 = "";
                    if (e.SortOrder == ColumnSortOrder.Ascending)
                    {
                        // Ascending order gives folders the "b_" prefix and files "c_", and
                        // descending order swaps them. For example, ascending "b_Zeta" < "c_Alpha"
                        // puts the folder first. Descending "c_Zeta" > "b_Alpha" is reversed by
                        // the grid, so the folder is again first.
                        strValue2 = "b_";
                        strValue1 = "c_";
                        clsAppSetting.ApplicationSetting.sortString = e.Column.FieldName + " ASC";
                    }
                    else
                    {
                        strValue2 = "c_";
                        strValue1 = "b_";
                        clsAppSetting.ApplicationSetting.sortString = e.Column.FieldName + " DESC";
                    }

                    string value1 = "";
                    string value2 = "";

                    if (e.Value1 == null)
                    {
                        value1 = "";
                    }
                    else
                    {
                        value1 = e.Value1.ToString();
                    }

                    if (e.Value2 == null)
                    {
                        value2 = "";
                    }
                    else
                    {
                        value2 = e.Value2.ToString();
                    }

                    if (e.GetRow1Value("ID") != null)
                    {
                        if ((e.GetRow1Value("ID")).ToString().StartsWith("FD"))
                        {
                            value1 = strValue2 + value1;
                        }
                        else
                        {
                            value1 = strValue1 + value1;
                        }
                    }
                    else
                    {
                        value1 = strValue2 + value1;
                    }

                    if (e.GetRow2Value("ID") != null)
                    {
                        if ((e.GetRow2Value("ID")).ToString().StartsWith("FD"))
                        {
                            value2 = strValue2 + value2;
                        }
                        else
                        {
                            value2 = strValue1 + value2;
                        }
                    }
                    else
                    {
                        value2 = strValue2 + value2;
                    }

                    e.Handled = true;
                    // string.Compare is culture-sensitive and case-sensitive. Its sign is reduced
                    // to -1 or 1 because only the sign matters to the grid.
                    int Comparison = string.Compare(value1, value2);
                    if (Comparison == 0)
                    {
                        e.Result = 0;
                    }
                    else
                    {
                        e.Result = Comparison > 0 ? 1 : -1;
                    }
                }
                // Marks that a comparison was handled so that CustomJSProperties saves the sorting
                // later in the request.
                blnSorting = true;
            }
            catch (Exception ex)
            {
                // A failure here, such as size text that doesn't parse as a number, is shown
                // through Common.Error_Display. In the size, page-count and date branches the
                // conversion happens before Handled is set, so the grid falls back to its default
                // comparison for that pair.
                Common.Error_Display(ex);
            }
        }

        protected void GrdMain_CustomColumnSort(object sender, CustomColumnSortEventArgs e)
        {
            CustomSort(e);
        }

        /// <summary>
        /// Without cached data the data source is left unchanged. In Explorer mode a level-1 tree
        /// node gets the cabinet template and deeper nodes get the file/folder template. When no
        /// node is focused, the data is bound without a new template. Search and FolderSearch each
        /// use their own template, and any other mode binds with no template.
        /// </summary>
        protected void GrdMain_DataBinding(object sender, System.EventArgs e)
        {
            ASPxGridView ObjGrid = (ASPxGridView)sender;
            if (Session["GridData"] != null)
            {
                ObjGrid.DataSource = Session["GridData"];
                if (hdnAppMode.Value.ToString() == "Explorer")
                {
                    if (TreeMain.FocusedNode != null)
                    {
                        if (TreeMain.FocusedNode.Level == 1)
                        {
                            using (ClsGrid ClsGrd = new ClsGrid())
                            {
                                ClsGrd.CreateIconTemplate(ObjGrid, "CABINET");
                            }
                        }
                        else
                        {
                            using (ClsGrid ClsGrd = new ClsGrid())
                            {
                                ClsGrd.CreateIconTemplate(ObjGrid, "FILEFOLDER");
                            }
                        }
                    }
                }
                else if (hdnAppMode.Value.ToString() == "Search")
                {
                    using (ClsGrid ClsGrd = new ClsGrid())
                    {
                        ClsGrd.CreateIconTemplate(ObjGrid, "SEARCH");
                    }
                }
                else if (hdnAppMode.Value.ToString() == "FolderSearch")
                {
                    using (ClsGrid ClsGrd = new ClsGrid())
                    {
                        ClsGrd.CreateIconTemplate(ObjGrid, "FILEFOLDER");
                    }
                }
            }
        }

        protected void GrdMain_DataBound(Object sender, EventArgs e)
        {
            try
            {
                // When hdnSection is "Y", no row or security data is sent to the client.
                if (hdnSection.Value == "Y")
                {
                    return;
                }

                ASPxGridView ObjGrid = sender as ASPxGridView;

                List<string> values = new List<string>();
                for (int i = 0; i < ObjGrid.VisibleRowCount; i++)
                {
                    // Each visible row is packed as 11 pipe-separated fields, for example
                    // "ID|CHECK OUT|NAME|PATH|...|WFINSTANCEID". The client script depends on this
                    // field order.
                    object[] keys = ObjGrid.GetRowValues(i, new string[] { "ID", "CHECK OUT", "NAME", "PATH", "FOLDERHEADERID", "DOCTYPE", "SEID", "OWNERID", "ICON", "TOKENID", "WFINSTANCEID" }) as object[];
                    string obj = keys[0].ToString() + "|" + keys[1].ToString() + "|" + keys[2].ToString() + "|" + keys[3].ToString() + "|" + keys[4].ToString() + "|" + keys[5].ToString() + "|" + keys[6].ToString() + "|" + keys[7].ToString() + "|" + keys[8].ToString() + "|" + keys[9].ToString() + "|" + keys[10].ToString();
                    values.Add(obj);
                }
                try
                {
                    // Any old cp_values entry is removed before the new one is added, so adding it
                    // doesn't fail on a duplicate key. When there are no visible rows, nothing is
                    // added.
                    if (values.Count > 0)
                    {
                        if (ObjGrid.JSProperties.ContainsKey("cp_values"))
                        {
                            ObjGrid.JSProperties.Remove("cp_values");
                        }
                        ObjGrid.JSProperties.Add("cp_values", values);
                    }
                }
                catch (Exception)
                { }

                List<string> Security = new List<string>();
                for (int i = 0; i < dtSecurity.Rows.Count; i++)
                {
                    // Each security row sends its first three columns joined with pipes. They come
                    // from the dtSecurity table that FillGrid filled.
                    String obj = dtSecurity.Rows[i][0] + "|" + dtSecurity.Rows[i][1] + "|" + dtSecurity.Rows[i][2];
                    Security.Add(obj);
                }
                try
                {
                    if (Security.Count > 0)
                    {
                        if (ObjGrid.JSProperties.ContainsKey("cpSecurity"))
                        {
                            ObjGrid.JSProperties.Remove("cpSecurity");
                        }
                        ObjGrid.JSProperties.Add("cpSecurity", Security);
                    }
                }
                catch (Exception)
                { }
            }
            catch (Exception EX)
            {
                Common.Error_Display(EX);
            }
        }

        protected void GrdMain_HtmlRowCreated(object sender, ASPxGridViewTableRowEventArgs e)
        {
            //OnContext Menu for Browse Attachment From Workflow START>>
            if (!(bool)Session["IsBrowseFromWindow"])
            {
                // The hover image handlers go only on data rows, and only when the page is not in
                // browse-from-window mode. Header, group and footer rows are left unchanged.
                if (e.RowType == GridViewRowType.Data)
                {
                    e.Row.Attributes.Add("onmouseover", "AddImage(this)");
                    e.Row.Attributes.Add("onmouseout", "RemoveImage(this)");
                }
            }
        }

        protected void GrdMain_Init(object sender, EventArgs e)
        {

        }

        #region Toolbar Functionality

        /// <summary>
        /// Looks for the first toolbar item with the given name and stops there. A name that no
        /// item has changes nothing. The TIScan item is always hidden, whatever the enable argument
        /// is.
        /// </summary>
        private void EnableDisableToolbar(String TItemName, Boolean enable)
        {
            try
            {
                foreach (MenuItem mnuItem in ToolbarMain.Items)
                {
                    if (mnuItem.Name == TItemName)
                    {
                        if (TItemName == "TIScan")
                        {
                            mnuItem.ClientVisible = false;
                        }
                        else
                        {
                            mnuItem.ClientEnabled = enable;
                        }
                        break;
                    }
                }
            }
            catch (Exception EX)
            {
                Common.Error_Display(EX);
            }
        }

        /// <summary>
        /// Sets client visibility on the first item with a matching name. Unlike
        /// EnableDisableToolbar, it applies the argument to TIScan as well.
        /// </summary>
        private void VisibleHideToolbar(String TItemName, Boolean visible)
        {
            try
            {
                foreach (MenuItem mnuItem in ToolbarMain.Items)
                {
                    if (mnuItem.Name == TItemName)
                    {
                        mnuItem.ClientVisible = visible;
                        break;
                    }
                }
            }
            catch (Exception EX)
            {
                Common.Error_Display(EX);
            }

        }

        #endregion

        /// <summary>
        /// Shows the grid's current page size in the pager combo box so the two agree on each load.
        /// </summary>
        protected void PagerCombo_Load(object sender, EventArgs e)
        {
            (sender as ASPxComboBox).Value = GrdMain.SettingsPager.PageSize;
        }

        protected void GrdMain_PageIndexChanged(object sender, EventArgs e)
        {
            // The selection is cleared on a page change, so rows selected on one page are not
            // still selected on another.
            GrdMain.Selection.UnselectAll();
        }

        #region WorkFlow

        protected void GrdWorkFlowDetail_BeforePerformDataSelect(object sender, EventArgs e)
        {
            try
            {
                // Tables[1] of the WORKFLOW data set holds the detail rows of all instances. The
                // master key is inserted into the filter without quotes, so a key of 42 gives
                // "INSTANCEID = 42" and is compared as a number.
                System.Data.DataView dv = new DataView(((DataSet)Session["WORKFLOW"]).Tables[1]);
                ASPxGridView TempGridView = ((ASPxGridView)sender);
                dv.RowFilter = "INSTANCEID = " + TempGridView.GetMasterRowKeyValue();
                TempGridView.DataSource = dv;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        protected void GrdWorkFlowDetail_DataBound(object sender, EventArgs e)
        {
            try
            {
                // The detail grid passed in as sender gets its template set here.
                ASPxGridView TempGridView = (ASPxGridView)sender;
                {
                    using (clsWorkflow clsW = new clsWorkflow())
                    {
                        // clsWorkflow lays out the detail grid from the master grid before the
                        // attachment column gets its button template. The COLATTACHMENT column
                        // must exist and be a data column.
                        clsW.setDetaildGrid(TempGridView, this.GrdWrkFlowMaster);
                    }
                    (TempGridView.Columns["COLATTACHMENT"] as GridViewDataColumn).DataItemTemplate = new WFAttachmentButton();
                }
            }
            catch (Exception EX)
            {
                Common.Error_Display(EX);
            }
        }

        protected void GrdWrkFlowMaster_AfterPerformCallback(object sender, DevExpress.Web.ASPxGridViewAfterPerformCallbackEventArgs e)
        {
            try
            {
                // Only callbacks that show or hide a detail row rebind the master to Tables[0] and
                // rebuild its icon template, so the layout stays correct after a row is expanded
                // or collapsed.
                if (e.CallbackName.ToString().ToUpper() == "SHOWDETAILROW" || e.CallbackName.ToString().ToUpper() == "HIDEDETAILROW")
                {
                    using (clsWorkflow clsW = new clsWorkflow())
                    {
                        using (DataSet ds1 = (DataSet)Session["WORKFLOW"])
                        {
                            GrdWrkFlowMaster.DataSource = ds1.Tables[0];
                        }

                        clsW.CreateIconTemplate(GrdWrkFlowMaster, "MASTER");
                    }
                }
            }
            catch (Exception EX)
            {
                Common.Error_Display(EX);
            }
        }

        protected void GrdWrkFlowMaster_DataBinding(object sender, EventArgs e)
        {
            try
            {
                // Binds only when the WORKFLOW data set is in session. Otherwise the master grid
                // keeps whatever source it already had.
                if (HttpContext.Current.Session["WORKFLOW"] != null)
                {
                    using (clsWorkflow clsW = new clsWorkflow())
                    {
                        using (DataSet ds1 = (DataSet)Session["WORKFLOW"])
                        {
                            GrdWrkFlowMaster.DataSource = ds1.Tables[0];
                        }

                        clsW.CreateIconTemplate(GrdWrkFlowMaster, "MASTER");
                    }
                }
            }
            catch (Exception EX)
            {
                Common.Error_Display(EX);
            }
        }

        #endregion
    }
}
