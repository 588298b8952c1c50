// Stand-in for DevExpress's WinForms library: GridLookUpEdit, a lookup editor whose popup shows a grid view.
using System;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;

namespace DevExpress.XtraEditors.Repository
{
    public enum GridLookUpSearchMode { None, AutoComplete, AutoFilter, AutoSearch }

    public class RepositoryItemGridLookUpEditBase : RepositoryItemLookUpEditBase
    {
        ColumnView view;
        protected virtual ColumnView CreateViewInstance() => new GridView();
        protected internal virtual GridControl CreateGrid() => new GridControl();
        protected ColumnView ViewCore { get => view ?? (view = CreateViewInstance()); set => view = value; }
        public ColumnView PopupView { get => ViewCore; set => ViewCore = value; }
        public void PopulateViewColumns() => ViewCore.PopulateColumns(DataSource);
    }

    public class RepositoryItemGridLookUpEdit : RepositoryItemGridLookUpEditBase
    {
        public GridView View { get => ViewCore as GridView; set => ViewCore = value; }
        public new GridLookUpSearchMode SearchMode { get; set; }
        public bool AutoComplete { get; set; } = true;
        public bool ShowFooter { get; set; } = true;
        protected override BaseEdit CreateEditorCore() => new GridLookUpEdit();
    }
}

namespace DevExpress.XtraEditors.Popup
{
    public class PopupGridLookUpEditForm : PopupBaseForm { public PopupGridLookUpEditForm(PopupBaseEdit ownerEdit) : base(ownerEdit) { } }
}

namespace DevExpress.XtraEditors
{
    public class GridLookUpEditBase : LookUpEditBase
    {
        GridControl grid;
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemGridLookUpEdit();
        public new RepositoryItemGridLookUpEditBase Properties => (RepositoryItemGridLookUpEditBase)base.Properties;
        protected override Popup.PopupBaseForm CreatePopupForm() => new Popup.PopupGridLookUpEditForm(this);
        protected override Control CreatePopupContent()
        {
            var p = Properties;
            grid = p.CreateGrid();
            grid.Size = new Size(Math.Max(Width, Math.Max(p.PopupWidth, p.PopupFormSize.Width > 0 ? p.PopupFormSize.Width : 300)), Math.Max(p.PopupFormSize.Height > 0 ? p.PopupFormSize.Height : 200, p.PopupFormMinSize.Height > 0 ? p.PopupFormMinSize.Height : 100)); // an unset minimum size is the lookup's default 100 pixels
            if (p.PopupView.Columns.Count == 0) p.PopulateViewColumns();
            grid.MainView = p.PopupView;
            grid.DataSource = p.DataSource;
            var i = ItemIndex;
            if (i >= 0) p.PopupView.FocusedRowHandle = i;
            p.PopupView.Click += (s, e) => ClosePopup();
            grid.KeyDown += (s, e) => { if (e.KeyCode == Keys.Enter) ClosePopup(); };
            picked = false; grid.Dgv.MouseDown += (s, e) => picked = true;
            return grid;
        }
        protected override bool PopupKey(Keys key)
        {
            if (key != Keys.Up && key != Keys.Down) return base.PopupKey(key);
            var v = Properties.PopupView; var h = v.FocusedRowHandle + (key == Keys.Down ? 1 : -1);
            if (h >= 0 && h < v.RowCount) v.FocusedRowHandle = h;
            picked = true; return true;
        }
        protected override void FocusItem(int i) => Properties.PopupView.FocusedRowHandle = i;
        // a key typed while the text box takes no typing goes to the popup's rows, which find the row that begins with the
        // typed text (the popup's filter in that mode), not the editor's own FindItem
        internal override int KeySearch(string text) => base.FindItem(text, 0);
        protected internal override object PopupResult()
        {
            // the list's row of a typed value becomes its chosen row
            if (TakeTypedText()) { var i = ItemIndex; if (i < 0) return EditValue; Properties.PopupView.FocusedRowHandle = i; }
            var row = Properties.PopupView.GetRow(Properties.PopupView.FocusedRowHandle);
            return row == null ? EditValue : ListHelper.Value(row, Properties.ValueMember);
        }
    }

    public class GridLookUpEdit : GridLookUpEditBase
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemGridLookUpEdit();
        public new RepositoryItemGridLookUpEdit Properties => (RepositoryItemGridLookUpEdit)base.Properties;
    }
}
