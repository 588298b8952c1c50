// Stand-in for DevExpress's ASPxGridView (continued): a grid whose page hands it no data on demand (no DataBinding
// handler) keeps its rows in the view state, with its selected and focused rows, as the grid's rows cache does: on a
// post-back the page reads them (GetRowValues, GetSelectedFieldValues) and the row templates' editors (made again
// from the kept rows) take their posted values.
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace DevExpress.Web
{
    public partial class ASPxGridView
    {
        object[] SaveRows()
        {
            if (rows.Count == 0 || !rows.All(r => r is DataRowView || r is DataRow)) return null;
            DataTable t = null;
            foreach (object r in rows)
            {
                DataRow row = r is DataRowView v ? v.Row : (DataRow)r;
                if (t == null) t = row.Table.Clone();
                t.ImportRow(row);
            }
            return new object[] { t, Selection.rows.ToArray(), FocusedRowIndex };
        }
        void LoadRows(object[] kept)
        {
            rows.Clear();
            foreach (DataRowView v in ((DataTable)kept[0]).DefaultView) rows.Add(v);
            int posted = FocusedRowIndex;   // the row the browser focused (ClientApi.cs) is newer than the kept one
            foreach (int i in (int[])kept[1]) Selection.SelectRow(i);
            FocusedRowIndex = (int)kept[2];
            if (posted >= 0 && posted != FocusedRowIndex && posted < rows.Count) { Selection.SelectRow(posted); FocusedRowIndex = posted; }
            boundNow = true;   // its rows are here: the post-back does not bind it again (ClientApi.cs)
            CreateTemplates();
        }
        /// <summary>The click of an image button in one of its rows finds the button: a grid that keeps no rows (its page
        /// hands it its data) binds itself at its Load, after the page's, before the page raises the click, as the real
        /// grid makes its rows again from its cache.</summary>
        void BindForRowPostBack(object sender, System.EventArgs e)
        {
            if (Page == null || !Page.IsPostBack) return;
            var columns = Columns.Where(c => c.DataItemTemplate != null).Select(c => c.Index).ToList();
            if (columns.Count == 0) return;
            // the names of its cells' controls (CreateTemplates: "cell<row>_<column>$...", in the grid's naming container)
            var inRows = new System.Text.RegularExpressions.Regex("^" + System.Text.RegularExpressions.Regex.Escape(NamingContainer is System.Web.UI.Page ? "" : NamingContainer.UniqueID + "$")
                + "cell[0-9]+_(" + string.Join("|", columns) + ")\\$");
            if (Page.Request.Form.AllKeys.Any(k => k != null && k.EndsWith(".x") && inRows.IsMatch(k))) EnsureBound();
        }
        /// <summary>The row templates' editors made by a binding in the middle of a post-back take the values the browser
        /// posted for them, as those the grid kept would have.</summary>
        void LoadPostedCells()
        {
            var form = Page.Request.Form;
            var all = new List<System.Web.UI.Control>(cells.Values);
            for (int i = 0; i < all.Count; i++) foreach (System.Web.UI.Control c in all[i].Controls) all.Add(c);
            // a box left unticked posts nothing: the boxes are read only when the grid's editors were posted at all
            bool posted = all.Any(c => c is System.Web.UI.IPostBackDataHandler && form[c.UniqueID] != null);
            foreach (var c in all.OfType<System.Web.UI.IPostBackDataHandler>())
                if (form[((System.Web.UI.Control)c).UniqueID] != null || (posted && c is ASPxCheckBox)) c.LoadPostData(((System.Web.UI.Control)c).UniqueID, form);
        }
    }
}
