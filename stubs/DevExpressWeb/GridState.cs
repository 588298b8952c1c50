// Stand-in for DevExpress's ASPxGridView (continued): the grid keeps its columns in the view state and, on a post-back
// that does not bind it, binds itself again before it renders (its DataBinding event hands it its data), as the grid
// asks for its data when it needs it; the kept columns come back when the page has not made its columns again. Column
// templates are made again by the page's binding. The selected rows (by their keys) and the focused row are kept too. A
// grid that binds through DataBinding binds once more when the page has loaded (before the post-back's events read its
// rows); a grid the page bound once from a DataTable without such a handler keeps the table in the view state and has
// its rows (and their templates, with the posted values) back before the page loads, until the page binds it again.
using System;
using System.Collections.Generic;
using System.Data;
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
            boundThisRequest = true;
            if (selectedKeys == null && Selection.Count > 0 && !string.IsNullOrEmpty(KeyFieldName))   // the selection follows its rows' keys
            { selectedKeys = Selection.rows.Select(i => Field(GetRow(i), KeyFieldName)).ToArray(); Selection.UnselectAll(); }
            base.OnDataBinding(e);
        }
        protected override void OnPreRender(EventArgs e)
        {
            base.OnPreRender(e);
            if (IsEditing) EnsureEditForm();
            if (savedColumns == null || boundThisRequest || !handsData) return;
            if (Columns.Count == 0) RestoreColumns();   // unless the page made its columns again itself
            DataBind();
        }
        protected override object SaveViewState()
        {
            var cols = new List<object>();
            foreach (GridViewColumn c in Columns)
                cols.Add(new object[] { c.GetType().AssemblyQualifiedName, c.FieldName, c.Caption, c.Name, c.Visible, c.VisibleIndex, c.Width.ToString(),
                    (c as GridViewDataColumn)?.PropertiesEdit.DisplayFormatString });
            DataTable kept = handsData ? null : DataSource as DataTable ?? (DataSource as DataView)?.ToTable() ?? (DataSource as DataSet)?.Tables.Cast<DataTable>().FirstOrDefault();
            if (kept != null && !kept.Columns.Cast<DataColumn>().All(c => c.DataType.IsSerializable && c.DataType != typeof(object))) kept = null;   // only a table the view state can hold
            var selected = Selection.rows.OrderBy(x => x).Select(i => string.IsNullOrEmpty(KeyFieldName) ? (object)i : Field(GetRow(i), KeyFieldName)).ToArray();
            return new object[] { base.SaveViewState(), cols.ToArray(), EditingRowVisibleIndex, kept, selected, FocusedRowIndex };
        }
        protected override void LoadViewState(object state)
        {
            var s = state as object[];
            if (s == null || s.Length != 6 || !(s[1] is object[])) { base.LoadViewState(state); return; }
            base.LoadViewState(s[0]);
            if (((object[])s[1]).Length > 0) savedColumns = (object[])s[1];
            if (s[2] is int i && i >= 0) StartEdit(i);   // the row being edited (Grid.cs's edit form)
            selectedKeys = (object[])s[4];
            FocusedRowIndex = (int)s[5];
            if (s[3] is DataTable kept)
            {
                if (Columns.Count == 0 && savedColumns != null) RestoreColumns();
                DataSource = kept;
                keptRows = true;
                DataBind();
                keptRows = false;
                restoredTemplates = true;
            }
            if (string.IsNullOrEmpty(KeyFieldName)) SelectKept();
        }
        object[] selectedKeys;
        bool keptRows, restoredTemplates;
        /// <summary>The kept selection on the rows bound (the rows of the same keys).</summary>
        void SelectKept()
        {
            if (selectedKeys == null) return;
            foreach (object k in selectedKeys)
            {
                int i = string.IsNullOrEmpty(KeyFieldName) ? (k is int n ? n : -1) : FindVisibleIndexByKeyValue(k);
                if (i >= 0 && i < VisibleRowCount) Selection.SelectRow(i);
            }
            if (VisibleRowCount > 0) selectedKeys = null;
        }
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            if (Page == null || !Page.IsPostBack || !handsData || boundThisRequest || savedColumns == null) return;
            if (Columns.Count == 0) RestoreColumns();
            DataBind();
            boundThisRequest = false;   // bound again before it renders, as before
        }
        /// <summary>After a binding: the kept selection, and, when the page binds again the rows kept, the templates'
        /// editors take the values posted to those they replace.</summary>
        void AfterBinding()
        {
            SelectKept();
            if (keptRows || !restoredTemplates || Page == null || !Page.IsPostBack) return;
            var posted = new List<Control> { this };
            for (int k = 0; k < posted.Count; k++) foreach (Control c in posted[k].Controls) posted.Add(c);
            foreach (var c in posted.OfType<IPostBackDataHandler>()) if (Page.Request.Form[((Control)c).UniqueID] != null || c is ASPxCheckBox) c.LoadPostData(((Control)c).UniqueID, Page.Request.Form);
        }
        void RestoreColumns()
        {
            foreach (object[] c in savedColumns)
            {
                GridViewColumn col;
                try { col = (GridViewColumn)Activator.CreateInstance(Type.GetType((string)c[0], true)); } catch (Exception) { continue; }   // a kind without a plain constructor
                col.FieldName = (string)c[1]; col.Caption = (string)c[2]; col.Name = (string)c[3]; col.Visible = (bool)c[4];
                col.VisibleIndex = (int)c[5]; col.Width = Unit.Parse((string)c[6]);
                if (col is GridViewDataColumn d) d.PropertiesEdit.DisplayFormatString = (string)c[7];
                Columns.Add(col);
            }
        }
    }
}
