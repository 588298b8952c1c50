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
