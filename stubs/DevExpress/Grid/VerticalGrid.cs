// Stand-in for DevExpress's WinForms library: PropertyGridControl (over the Windows Forms PropertyGrid) and PropertyDescriptionControl.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraVerticalGrid.Rows;

namespace DevExpress.XtraVerticalGrid
{
    public enum PropertySort { NoSort, Alphabetical, Categorized, CategorizedAlphabetical }

    public class PGridOptionsBehavior
    {
        internal Action Changed; PropertySort sort = PropertySort.Categorized;
        public PropertySort PropertySort { get => sort; set { sort = value; Changed?.Invoke(); } }
        public bool ResizeRowHeaders { get; set; } = true;
        public bool UseEnterAsTab { get; set; }
    }
    public class PGridOptionsView { public DefaultBoolean AllowReadOnlyRowAppearance { get; set; } }
    public class PGridAppearanceCollection
    {
        public AppearanceObject Category { get; } = new AppearanceObject();
    }
    public class DefaultEditorsCollection
    {
        readonly Dictionary<Type, DevExpress.XtraEditors.Repository.RepositoryItem> items = new Dictionary<Type, DevExpress.XtraEditors.Repository.RepositoryItem>();
        /// <summary>
        /// Editors added here are only stored and counted in this stub, where DevExpress uses them
        /// as the in-place editors of rows whose values have that type.
        /// </summary>
        public void Add(Type type, DevExpress.XtraEditors.Repository.RepositoryItem editor) => items[type] = editor;
        public int Count => items.Count;
    }

    public class PropertyGridControl : PropertyGrid, ISupportInitialize
    {
        public PropertyGridControl() { ToolbarVisible = false; HelpVisible = false; OptionsBehavior.Changed = () => PropertySort = OptionsBehavior.PropertySort == XtraVerticalGrid.PropertySort.NoSort ? System.Windows.Forms.PropertySort.NoSort : OptionsBehavior.PropertySort == XtraVerticalGrid.PropertySort.Alphabetical ? System.Windows.Forms.PropertySort.Alphabetical : System.Windows.Forms.PropertySort.CategorizedAlphabetical; }
        public PGridOptionsBehavior OptionsBehavior { get; } = new PGridOptionsBehavior();
        public PGridOptionsView OptionsView { get; } = new PGridOptionsView();
        public PGridAppearanceCollection Appearance { get; } = new PGridAppearanceCollection();
        public DefaultEditorsCollection DefaultEditors { get; } = new DefaultEditorsCollection();
        public VGridRows Rows => new VGridRows(this);
        public BaseRow FocusedRow
        {
            get { var g = SelectedGridItem; return g == null ? null : new BaseRow(g); }
            set
            {
                if (value == null) return;
                var item = value.Item ?? Find(RootItem(), value.Name);
                if (item != null) SelectedGridItem = item;
            }
        }
        GridItem RootItem() { var g = SelectedGridItem; while (g?.Parent != null) g = g.Parent; return g; }
        internal GridItem Find(GridItem root, string rowName)
        {
            if (root == null || rowName == null) return null;
            string prop = rowName.StartsWith("row") ? rowName.Substring(3) : rowName;
            if (root.PropertyDescriptor != null && (root.PropertyDescriptor.Name == prop || root.PropertyDescriptor.Name == rowName)) return root;
            foreach (GridItem c in root.GridItems) { var f = Find(c, rowName); if (f != null) return f; }
            return null;
        }
        public void BeginInit() { }
        public void EndInit() { }
        public event EventHandler FocusedRowChanged;
        protected override void OnSelectedGridItemChanged(SelectedGridItemChangedEventArgs e) { base.OnSelectedGridItemChanged(e); FocusedRowChanged?.Invoke(this, EventArgs.Empty); }
    }

    public class VGridRows
    {
        readonly PropertyGridControl grid;
        internal VGridRows(PropertyGridControl g) { grid = g; }
        /// <summary>
        /// Any name gives a new row with no grid item in this stub, even a name no row has, where
        /// DevExpress gives null for a name with no row; set as FocusedRow, such a row is looked up
        /// by its name, with or without a leading "row".
        /// </summary>
        public BaseRow this[string name] => new BaseRow(null) { Name = name };
    }

    public class PropertyDescriptionControl : Label
    {
        PropertyGridControl grid;
        public PGridDescriptionAppearance Appearance { get; } = new PGridDescriptionAppearance();
        public bool AutoHeight { get; set; }
        public PropertyGridControl PropertyGrid
        {
            get => grid;
            set { grid = value; if (value != null) value.SelectedGridItemChanged += (s, e) => Text = e.NewSelection?.PropertyDescriptor?.Description ?? ""; }
        }
    }
    public class PGridDescriptionAppearance { public AppearanceObject Description { get; } = new AppearanceObject(); }
}

namespace DevExpress.XtraVerticalGrid.Rows
{
    public class BaseRow
    {
        internal BaseRow(GridItem item) { Item = item; Name = item?.PropertyDescriptor?.Name; }
        internal GridItem Item;
        public string Name { get; set; }
        public bool Visible { get; set; } = true;
    }
}

