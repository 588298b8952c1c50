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
            foreach (int i in (int[])kept[1]) Selection.SelectRow(i);
            FocusedRowIndex = (int)kept[2];
            boundNow = true;   // its rows are here: the post-back does not bind it again (ClientApi.cs)
            CreateTemplates();
        }
    }
}
