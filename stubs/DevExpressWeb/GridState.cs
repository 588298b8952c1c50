// Stand-in for DevExpress's ASPxGridView (continued): the grid keeps its columns in the view state and, on a post-back
// that does not bind it, binds itself again before it renders (its DataBinding event hands it its data), as the grid
// asks for its data when it needs it; the kept columns come back when the page has not made its columns again, with
// their cells' templates.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace DevExpress.Web
{
    public partial class ASPxGridView
    {
        bool boundThisRequest, handsData;
        object[] savedColumns;
        /// <summary>The page's handler that hands the grid its data (the grid binds itself only when it has one).</summary>
        public new event EventHandler DataBinding { add { handsData = true; base.DataBinding += value; } remove { base.DataBinding -= value; } }
        protected override void OnDataBinding(EventArgs e)
        {
            boundThisRequest = boundNow = true;   // an empty grid asked for its rows while binding binds no second time
            // a page that binds its grid again on a post-back without making its columns finds the kept ones (as its
            // handlers' column templates expect them)
            if (savedColumns != null && Columns.Count == 0) RestoreColumns();
            base.OnDataBinding(e);
        }
        // The grid's overrides in one place: the edit form's command and editing row (Grid.cs), the focused row and the
        // binding in a post-back (ClientApi.cs), the kept columns (here).
        protected override void OnInit(EventArgs e) { base.OnInit(e); CustomCallback += EditCommand; TakeFocusedRow(); }
        protected override void OnPreRender(EventArgs e)
        {
            if (savedColumns != null && !boundThisRequest && Columns.Count == 0) RestoreColumns();   // unless the page made its columns again itself (a grid whose rows were kept shows them under them)
            // a detail grid asks its page for its rows (BeforePerformDataSelect, by its master row's key) and binds
            if (!boundThisRequest && BeforePerformDataSelect != null)
            {
                BeforePerformDataSelect(this, EventArgs.Empty);
                DataBind();
            }
            if (!boundThisRequest) EnsureBound();
            // the templates the page (or a detail grid's DataBound handler) gives its columns after binding are made now, so
            // that their controls show as controls, with their client objects (an icon's Click)
            if (rows.Count > 0 && Columns.Any(c => c.DataItemTemplate != null && !cells.ContainsKey("0|" + c.Index))) CreateTemplates();
            base.OnPreRender(e);
            if (IsEditing) EnsureEditForm();
            if (Templates.DetailRow != null) CreateDetailRows();
        }
        // The master-detail grid: each data row is followed by its detail row, made from Templates.DetailRow (shown
        // expanded); a grid inside it gets the row's key (GetMasterRowKeyValue).
        public event EventHandler BeforePerformDataSelect;
        readonly Dictionary<int, Control> details = new Dictionary<int, Control>();
        void CreateDetailRows()
        {
            foreach (var d in details.Values) Controls.Remove(d);
            details.Clear();
            for (int i = 0; i < VisibleRowCount; i++)
            {
                var cont = new GridViewDetailRowTemplateContainer { ID = "detail" + i, KeyValue = GetRowValues(i, KeyFieldName), VisibleIndex = i };
                Templates.DetailRow.InstantiateIn(cont);
                SetMasterKey(cont, cont.KeyValue);
                details[i] = cont;
                Controls.Add(cont);   // made at the grid's PreRender: its controls catch up to it (a grid inside binds there)
            }
        }
        static void SetMasterKey(Control c, object key)
        {
            foreach (Control x in c.Controls) { if (x is ASPxGridView g) g.MasterKeyValue = key; SetMasterKey(x, key); }
        }
        void RenderDetailRow(HtmlTextWriter writer, int row, int columns)
        {
            Control cont;
            if (row < 0 || !details.TryGetValue(row, out cont)) return;
            writer.Write("<tr class=\"dxgvDetailRow\"><td colspan=\"" + Math.Max(1, columns) + "\">");
            cont.RenderControl(writer);
            writer.Write("</td></tr>");
        }
        protected override object SaveViewState()
        {
            var cols = new List<object>();
            foreach (GridViewColumn c in Columns)
                cols.Add(new object[] { c.GetType().AssemblyQualifiedName, c.FieldName, c.Caption, c.Name, c.Visible, c.VisibleIndex, c.Width.ToString(),
                    (c as GridViewDataColumn)?.PropertiesEdit.DisplayFormatString, (int)((c as GridViewDataColumn)?.SortOrder ?? DevExpress.Data.ColumnSortOrder.None),
                    c.DataItemTemplate?.GetType().AssemblyQualifiedName });
            return new object[] { base.SaveViewState(), cols.ToArray(), EditingRowVisibleIndex, handsData ? null : SaveRows() };
        }
        protected override void LoadViewState(object state)
        {
            var s = state as object[];
            if (s == null || s.Length != 4 || !(s[1] is object[])) { base.LoadViewState(state); return; }
            base.LoadViewState(s[0]);
            if (((object[])s[1]).Length > 0) savedColumns = (object[])s[1];
            if (s[2] is int i && i >= 0) StartEdit(i);   // the row being edited (Grid.cs's edit form)
            if (s[3] is object[] kept) LoadRows(kept);
        }
        void RestoreColumns()
        {
            foreach (object[] c in savedColumns)
            {
                GridViewColumn col;
                try { col = (GridViewColumn)Activator.CreateInstance(Type.GetType((string)c[0], true)); } catch (Exception) { continue; }   // a kind without a plain constructor
                col.FieldName = (string)c[1]; col.Caption = (string)c[2]; col.Name = (string)c[3];
                col.Visible = (bool)c[4]; if (col.Visible || (int)c[5] < 0) col.VisibleIndex = (int)c[5];   // a column hidden by -1 stays so
                col.Width = Unit.Parse((string)c[6]);
                if (col is GridViewDataColumn d) { d.PropertiesEdit.DisplayFormatString = (string)c[7]; d.SortOrder = (DevExpress.Data.ColumnSortOrder)(int)c[8]; }   // its sort (a header's click) too
                // its cells' template too (the pages' templates are made from their cells' text alone), so that a post-back
                // draws the icons the cells showed, as the real grid's cells stay on the page through a callback
                if (c[9] != null) try { col.DataItemTemplate = (ITemplate)Activator.CreateInstance(Type.GetType((string)c[9], true)); } catch (Exception) { }
                Columns.Add(col);
            }
        }
    }
    public class GridViewDetailRowTemplateContainer : Control, INamingContainer { public object KeyValue { get; set; } public int VisibleIndex { get; set; } }
}
