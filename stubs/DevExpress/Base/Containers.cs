// Stand-in for DevExpress's WinForms library: tab control, layout items, wizard, list boxes and the chart range client holder.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;

namespace DevExpress.Utils.Menu
{
    public interface IDXMenuManager { }
}

namespace DevExpress.XtraTab
{

    public class PageAppearance
    {
        public AppearanceObject PageClient { get; } = new AppearanceObject();
    }

    public class XtraTabPage : TabPage
    {
        bool pageVisible = true;
        public XtraTabPage() { UseVisualStyleBackColor = true; Appearance.PageClient.Changed += (s, e) => Appearance.PageClient.ApplyTo(this); }
        public XtraTabPage(string text) : this() { Text = text; }
        public PageAppearance Appearance { get; } = new PageAppearance();
        public Image Image { get; set; }
        /// <summary>
        /// A hidden page is taken out of the WinForms tab control's own pages by SyncPages while it
        /// stays in TabPages; DevExpress only hides its header.
        /// </summary>
        public bool PageVisible { get => pageVisible; set { pageVisible = value; Owner?.SyncPages(); } }
        internal XtraTabControl Owner;
        // Show brings the page to the front of its tab control (a control without tab headers switches pages so).
        public new void Show() { base.Show(); if (Owner != null) Owner.SelectedTabPage = this; }
    }

    public class XtraTabPageCollection : Collection<XtraTabPage>
    {
        readonly XtraTabControl owner;
        internal XtraTabPageCollection(XtraTabControl owner) { this.owner = owner; }
        public void AddRange(XtraTabPage[] pages) { foreach (var p in pages) Add(p); }
        public XtraTabPage Add(string text) { var p = new XtraTabPage(text); Add(p); return p; }
        public XtraTabPage this[string name] { get { foreach (var p in this) if (p.Name == name) return p; return null; } }
        protected override void InsertItem(int index, XtraTabPage item) { item.Owner = owner; base.InsertItem(index, item); owner.SyncPages(); }
        protected override void RemoveItem(int index) { var p = this[index]; base.RemoveItem(index); owner.SyncPages(); p.Owner = null; }
        protected override void ClearItems() { base.ClearItems(); owner.SyncPages(); }
        protected override void SetItem(int index, XtraTabPage item) { item.Owner = owner; base.SetItem(index, item); owner.SyncPages(); }
    }

    public class TabPageChangedEventArgs : EventArgs
    {
        public TabPageChangedEventArgs(XtraTabPage prevPage, XtraTabPage page) { PrevPage = prevPage; Page = page; }
        public XtraTabPage PrevPage { get; }
        public XtraTabPage Page { get; }
    }
    public delegate void TabPageChangedEventHandler(object sender, TabPageChangedEventArgs e);
    public class TabPageChangingEventArgs : TabPageChangedEventArgs
    {
        public TabPageChangingEventArgs(XtraTabPage prevPage, XtraTabPage page) : base(prevPage, page) { }
        public bool Cancel { get; set; }
    }
    public delegate void TabPageChangingEventHandler(object sender, TabPageChangingEventArgs e);

    public interface IXtraTab { }

    public class XtraTabControl : TabControl, IXtraTab, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        bool syncing; XtraTabPage current;
        DefaultBoolean showHeader = DefaultBoolean.Default;
        public XtraTabControl() { TabPages = new XtraTabPageCollection(this); }
        public new Padding Padding { get; set; }
        public new XtraTabPageCollection TabPages { get; }
        /// <summary>
        /// Appearance, LookAndFeel, HeaderAutoFill and BorderStyle are only stored here and change
        /// nothing that is drawn, unlike the DevExpress tab control.
        /// </summary>
        public new AppearanceObject Appearance { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public DefaultBoolean HeaderAutoFill { get; set; }
        /// <summary>
        /// Only True makes the WinForms tab control multiline, and the getter gives Default for
        /// anything else, so a False that was set reads back as Default; DevExpress keeps the value
        /// set.
        /// </summary>
        public new DefaultBoolean Multiline { get => base.Multiline ? DefaultBoolean.True : DefaultBoolean.Default; set => base.Multiline = value == DefaultBoolean.True; }
        public DefaultBoolean MultiLine { get => Multiline; set => Multiline = value; }
        public BorderStyles BorderStyle { get; set; }
        public DefaultBoolean ShowTabHeader
        {
            get => showHeader;
            // The header row is not removed here but squeezed into flat one-pixel tabs of the
            // WinForms tab control; DevExpress hides the header row.
            set { showHeader = value; if (value == DefaultBoolean.False) { Appearance2 = TabAppearance.FlatButtons; ItemSize = new Size(0, 1); SizeMode = TabSizeMode.Fixed; } else { Appearance2 = TabAppearance.Normal; SizeMode = TabSizeMode.Normal; } }
        }
        TabAppearance Appearance2 { get => base.Appearance; set => base.Appearance = value; }
        public XtraTabPage SelectedTabPage
        {
            get => current != null && TabPages.Contains(current) && current.PageVisible ? current : base.SelectedTab as XtraTabPage;
            set
            {
                if (value == null || !value.PageVisible || !TabPages.Contains(value) || value == SelectedTabPage) return;
                var c = new TabPageChangingEventArgs(SelectedTabPage, value);
                SelectedPageChanging?.Invoke(this, c);
                if (c.Cancel) return;
                var prev = SelectedTabPage; current = value;
                syncing = true; if (base.TabPages.Contains(value)) base.SelectedTab = value; syncing = false;
                SelectedPageChanged?.Invoke(this, new TabPageChangedEventArgs(prev, value));
            }
        }
        public int SelectedTabPageIndex { get => TabPages.IndexOf(SelectedTabPage); set { if (value >= 0 && value < TabPages.Count) SelectedTabPage = TabPages[value]; } }
        internal void SyncPages()
        {
            syncing = true;
            var sel = SelectedTabPage;
            SuspendLayout();
            var want = new List<TabPage>();
            foreach (var p in TabPages) if (p.PageVisible) want.Add(p);
            bool same = want.Count == base.TabPages.Count;
            for (int i = 0; same && i < want.Count; i++) same = base.TabPages[i] == want[i];
            if (!same)
            {
                for (int i = base.TabPages.Count - 1; i >= 0; i--) if (!want.Contains(base.TabPages[i])) base.TabPages.RemoveAt(i);
                for (int i = 0; i < want.Count; i++)
                {
                    var at = base.TabPages.IndexOf(want[i]);
                    if (at == i) continue;
                    if (at >= 0) base.TabPages.RemoveAt(at);
                    base.TabPages.Insert(i, want[i]);
                }
            }
            ResumeLayout();
            if (sel != null && base.TabPages.Contains(sel)) base.SelectedTab = sel;
            syncing = false;
            var now = sel != null && base.TabPages.Contains(sel) ? sel : base.SelectedTab as XtraTabPage;
            if (now != current) { var prev = current; current = now; SelectedPageChanged?.Invoke(this, new TabPageChangedEventArgs(prev, now)); }
        }
        protected override void OnSelecting(TabControlCancelEventArgs e)
        {
            base.OnSelecting(e);
            if (syncing || e.Cancel) return;
            // without tab headers the user has no way to another page (no header to click, no key): only the code moves
            if (showHeader == DefaultBoolean.False) { e.Cancel = true; return; }
            var c = new TabPageChangingEventArgs(current, e.TabPage as XtraTabPage);
            SelectedPageChanging?.Invoke(this, c);
            e.Cancel = c.Cancel;
        }
        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            if (syncing) return;
            var now = base.SelectedTab as XtraTabPage;
            if (now == current) return;
            var prev = current; current = now;
            SelectedPageChanged?.Invoke(this, new TabPageChangedEventArgs(prev, now));
        }
        protected override void OnControlAdded(ControlEventArgs e) { base.OnControlAdded(e); if (!syncing && e.Control is XtraTabPage p && !TabPages.Contains(p)) TabPages.Add(p); }
        public event TabPageChangedEventHandler SelectedPageChanged;
        public event TabPageChangingEventHandler SelectedPageChanging;
    }
}

namespace DevExpress.XtraTab.ViewInfo
{
    public class BaseTabControlViewInfo
    {
        public BaseTabControlViewInfo(IXtraTab tabControl) { TabControl = tabControl; }
        public IXtraTab TabControl { get; }
        /// <summary>
        /// Returns the bounds unchanged, and the XtraTabControl here never asks a view info for
        /// bounds, unlike DevExpress, where the page's client area comes from the view info.
        /// </summary>
        protected virtual Rectangle CalcClientBounds(Graphics g, Rectangle bounds) => bounds;
    }
    public class SkinTabControlViewInfo : BaseTabControlViewInfo
    {
        public SkinTabControlViewInfo(IXtraTab tabControl) : base(tabControl) { }
        protected DevExpress.Skins.SkinElement SkinPane { get; } = new DevExpress.Skins.SkinElement("TabPane");
    }
}

namespace DevExpress.XtraTab.Registrator
{
    public class BaseViewInfoRegistrator
    {
        public virtual string ViewName => "Standard";
        public virtual DevExpress.XtraTab.ViewInfo.BaseTabControlViewInfo CreateViewInfo(IXtraTab tabControl) => new DevExpress.XtraTab.ViewInfo.BaseTabControlViewInfo(tabControl);
    }
    public class SkinViewInfoRegistrator : BaseViewInfoRegistrator
    {
        public override string ViewName => "Skin";
        public override DevExpress.XtraTab.ViewInfo.BaseTabControlViewInfo CreateViewInfo(IXtraTab tabControl) => new DevExpress.XtraTab.ViewInfo.SkinTabControlViewInfo(tabControl);
    }
    public class PaintStyleCollection : Collection<BaseViewInfoRegistrator>
    {
        /// <summary>
        /// Starts empty and the XtraTabControl here never reads it, so adding a registrator changes
        /// no tab control's painting, unlike DevExpress, which picks the view by its paint style.
        /// </summary>
        public static PaintStyleCollection DefaultPaintStyles { get; } = new PaintStyleCollection();
    }
}

namespace DevExpress.XtraLayout.Utils
{
    public struct Padding
    {
        public Padding(int all) : this(all, all, all, all) { }
        public Padding(int left, int right, int top, int bottom) { Left = left; Right = right; Top = top; Bottom = bottom; }
        public int Left { get; set; }
        public int Right { get; set; }
        public int Top { get; set; }
        public int Bottom { get; set; }
        public int All { get => Left; set { Left = Right = Top = Bottom = value; } }
        public static readonly Padding Empty = new Padding(0);
    }
}

namespace DevExpress.XtraLayout
{
    public enum SizeConstraintsType { Default, SupportHorzAlignment, Custom }

    public class BaseLayoutItem : Component
    {
        public string Name { get; set; } = "";
        public string Text { get; set; } = "";
        public bool TextVisible { get; set; } = true;
        public int TextToControlDistance { get; set; }
        public Utils.Padding Padding { get; set; }
        public Utils.Padding Spacing { get; set; }
        public Point Location { get; set; }
        public Size Size { get; set; }
        public Size MinSize { get; set; }
        public Size MaxSize { get; set; }
        public SizeConstraintsType SizeConstraintsType { get; set; }
        public bool AllowHotTrack { get; set; }
        public object Tag { get; set; }
        public virtual Rectangle Bounds => new Rectangle(Location, Size);
        public int Width { get => Size.Width; set => Size = new Size(value, Size.Height); }
        public int Height { get => Size.Height; set => Size = new Size(Size.Width, value); }
    }
    public class LayoutControlItem : BaseLayoutItem
    {
        /// <summary>
        /// Only stored: the item does not parent, place or size the control, and Location, Size and
        /// the padding values have no effect, whereas a DevExpress layout item arranges its
        /// control.
        /// </summary>
        public Control Control { get; set; }
    }
    public class LayoutControlGroup : BaseLayoutItem { public bool GroupBordersVisible { get; set; } = true; }
    public class LayoutRepositoryItem : LayoutControlItem
    {
        public LayoutRepositoryItem() { }
        public LayoutRepositoryItem(DevExpress.XtraEditors.Repository.RepositoryItem item) { RepositoryItem = item; }
        public DevExpress.XtraEditors.Repository.RepositoryItem RepositoryItem { get; set; }
        public object EditValue { get; set; }
        public int EditorPreferredWidth { get; set; }
    }

}

namespace DevExpress.XtraWizard
{
    public enum Direction { Forward, Backward }

    public class BaseWizardPage : Panel
    {
        public BaseWizardPage() { Dock = DockStyle.Fill; Visible = false; }
        [Browsable(true), EditorBrowsable(EditorBrowsableState.Always)]
        public override string Text { get => base.Text; set { base.Text = value; Owner?.UpdateHeader(); } }
        public WizardControl Owner { get; internal set; }
        public event EventHandler PageCommit;
        internal void RaiseCommit() => PageCommit?.Invoke(this, EventArgs.Empty);
    }
    public class WizardPage : BaseWizardPage
    {
        string description = "";
        public string DescriptionText { get => description; set { description = value; Owner?.UpdateHeader(); } }
    }
    // the callers take the completion page for a wizard page (they cast it and read its Name); it shows no interior header
    public class CompletionWizardPage : WizardPage { }

    public class WizardPageChangingEventArgs : EventArgs
    {
        public WizardPageChangingEventArgs(BaseWizardPage prevPage, BaseWizardPage page, Direction direction) { PrevPage = prevPage; Page = page; Direction = direction; }
        public BaseWizardPage PrevPage { get; }
        public BaseWizardPage Page { get; set; }
        public Direction Direction { get; }
        public bool Cancel { get; set; }
    }
    public delegate void WizardPageChangingEventHandler(object sender, WizardPageChangingEventArgs e);
    public class WizardButtonClickEventArgs : EventArgs
    {
        public WizardButtonClickEventArgs(BaseWizardPage page) { Page = page; }
        public BaseWizardPage Page { get; }
        public bool Handled { get; set; }
    }
    public delegate void WizardButtonClickEventHandler(object sender, WizardButtonClickEventArgs e);

    public class WizardPageCollection : Collection<BaseWizardPage>
    {
        readonly WizardControl owner;
        internal WizardPageCollection(WizardControl owner) { this.owner = owner; }
        public void AddRange(BaseWizardPage[] pages) { foreach (var p in pages) Add(p); }
        protected override void InsertItem(int index, BaseWizardPage item) { if (Contains(item)) return; base.InsertItem(index, item); owner.Attach(item); }
    }

    public class WizardImageOptions { public Image Image { get; set; } }

    public class WizardControl : Control, ISupportInitialize
    {
        readonly Panel header = new Panel { Dock = DockStyle.Top, Height = 60, BackColor = SystemColors.Window };
        readonly Label title = new Label { Location = new Point(16, 8), AutoSize = true, Font = new Font(Control.DefaultFont, FontStyle.Bold) };
        readonly Label desc = new Label { Location = new Point(28, 30), AutoSize = true };
        readonly Panel footer = new Panel { Dock = DockStyle.Bottom, Height = 44 };
        readonly Panel body = new Panel { Dock = DockStyle.Fill };
        readonly Button back = new Button { Text = "< Back", Width = 75 }, next = new Button { Text = "Next >", Width = 75 }, cancel = new Button { Text = "Cancel", Width = 75 }, help = new Button { Text = "Help", Width = 75, Visible = false };
        BaseWizardPage selected;
        public WizardControl()
        {
            Pages = new WizardPageCollection(this);
            header.Controls.Add(title); header.Controls.Add(desc);
            footer.Controls.AddRange(new Control[] { help, back, next, cancel });
            footer.Resize += (s, e) => LayoutButtons();
            Controls.Add(body); Controls.Add(footer); Controls.Add(header);
            Dock = DockStyle.Fill;
            back.Click += (s, e) => SelectedPage = Step(-1) ?? selected;
            next.Click += (s, e) => { if (Pages.IndexOf(selected) == Pages.Count - 1) Finish(); else SelectedPage = Step(1) ?? selected; };
            cancel.Click += (s, e) => FindForm()?.Close();
            help.Click += (s, e) => HelpClick?.Invoke(this, new WizardButtonClickEventArgs(selected));
        }
        public WizardPageCollection Pages { get; }
        /// <summary>
        /// ImageOptions, HeaderImageOptions and ShowHeaderImage are only stored and no image is
        /// drawn in this wizard, unlike DevExpress.
        /// </summary>
        public WizardImageOptions ImageOptions { get; } = new WizardImageOptions();
        public WizardImageOptions HeaderImageOptions { get; } = new WizardImageOptions();
        public bool ShowHeaderImage { get; set; }
        public bool HelpVisible { get => help.Visible; set => help.Visible = value; }
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public BaseWizardPage SelectedPage
        {
            get => selected;
            set
            {
                if (value == null || value == selected) return;
                var dir = Pages.IndexOf(value) < Pages.IndexOf(selected) ? Direction.Backward : Direction.Forward;
                var e = new WizardPageChangingEventArgs(selected, value, dir);
                if (selected != null) { SelectedPageChanging?.Invoke(this, e); if (e.Cancel || e.Page == null) return; if (dir == Direction.Forward) selected.RaiseCommit(); }
                var prev = selected;
                if (prev != null) prev.Visible = false;
                selected = e.Page; selected.Visible = true; selected.BringToFront();
                UpdateHeader();
            }
        }
        BaseWizardPage Step(int d) { var i = Pages.IndexOf(selected) + d; return i >= 0 && i < Pages.Count ? Pages[i] : null; }
        void Finish()
        {
            selected?.RaiseCommit();
            FindForm()?.Close();
        }
        internal void Attach(BaseWizardPage p)
        {
            p.Owner = this; p.Dock = DockStyle.Fill;
            if (p.Parent != body) { p.Parent?.Controls.Remove(p); body.Controls.Add(p); }
            if (selected == null && Pages.Contains(p)) { selected = p; UpdateHeader(); }
            p.Visible = p == selected;
        }
        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            if (e.Control is BaseWizardPage p) BeginInvokeAttach(p);
        }
        void BeginInvokeAttach(BaseWizardPage p) { if (IsHandleCreated) BeginInvoke((Action)(() => Attach(p))); else pending.Add(p); }
        readonly List<BaseWizardPage> pending = new List<BaseWizardPage>();
        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); foreach (var p in pending) Attach(p); pending.Clear(); }
        internal void UpdateHeader()
        {
            title.Text = selected?.Text ?? "";
            desc.Text = (selected as WizardPage)?.DescriptionText ?? "";
            header.Visible = selected is WizardPage && !(selected is CompletionWizardPage);
            var last = Pages.IndexOf(selected) == Pages.Count - 1;
            back.Enabled = Pages.IndexOf(selected) > 0;
            next.Text = last ? "Finish" : "Next >";
        }
        void LayoutButtons()
        {
            int x = footer.Width - 8;
            foreach (var b in new[] { cancel, next, back, help }) { if (!b.Visible) continue; x -= b.Width; b.Location = new Point(x, 10); x -= 6; }
        }
        public void BeginInit() { }
        public void EndInit() { }
        public event WizardPageChangingEventHandler SelectedPageChanging;
        public event WizardButtonClickEventHandler HelpClick;
    }
}

namespace DevExpress.XtraEditors
{
    public class ListBoxControl : ListBox, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        public ListBoxControl() { IntegralHeight = false; Look.Bind(this, Appearance); }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        /// <summary>
        /// LookAndFeel, BorderStyle, ShowToolTipForTrimmedText and HotTrackItems are only stored
        /// and change nothing on screen here, unlike the DevExpress list box.
        /// </summary>
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public new BorderStyles BorderStyle { get; set; }
        public int ItemCount => Items.Count;
        public DefaultBoolean ShowToolTipForTrimmedText { get; set; }
        public bool HotTrackItems { get; set; }
        public object GetItem(int index) => index >= 0 && index < Items.Count ? Items[index] : null;
        public SortOrder SortOrder { get => Sorted ? SortOrder.Ascending : SortOrder.None; set => Sorted = value != SortOrder.None; }
        public void SetItemValue(object value, int index) => Items[index] = value;
        public string GetItemText(int index) => GetItemText(GetItem(index));
        public object GetItemValue(int index) { var i = GetItem(index); return string.IsNullOrEmpty(ValueMember) ? i : FilterItemOnProperty(i, ValueMember); }
        public new object SelectedValue { get => base.SelectedValue ?? (string.IsNullOrEmpty(ValueMember) ? SelectedItem : null); set => base.SelectedValue = value; }
        public void UnSelectAll() => ClearSelected();
    }
    public class ListBoxDrawItemEventArgs : EventArgs
    {
        public ListBoxDrawItemEventArgs(Graphics g, AppearanceObject appearance, Rectangle bounds, object item, int index, DrawItemState state) { Graphics = g; Appearance = appearance; Bounds = bounds; Item = item; Index = index; State = state; }
        public Graphics Graphics { get; }
        public AppearanceObject Appearance { get; }
        public Rectangle Bounds { get; }
        public object Item { get; }
        public int Index { get; }
        public DrawItemState State { get; }
        public bool Handled { get; set; }
    }
    public delegate void ListBoxDrawItemEventHandler(object sender, ListBoxDrawItemEventArgs e);

    public class ImageListBoxControl : ListBoxControl
    {
        /// <summary>
        /// Both are only stored: items are drawn by the plain WinForms list box without images,
        /// whereas DevExpress shows each item's image.
        /// </summary>
        public object ImageList { get; set; }
        public string ImageIndexMember { get; set; } = "";
    }

    public class CheckedListBoxControl : CheckedListBox, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        object dataSource; string displayMember = "", valueMember = "";
        bool syncing;
        public CheckedListBoxControl()
        {
            IntegralHeight = false; CheckOnClick = true; Look.Bind(this, Appearance);
            Items = new CheckedListBoxItemCollection();
            Items.Changed += (s, e) => Sync();
            Items.ItemStateChanged = i => { if (!syncing && IsHandleCreated && !IsDisposed && i >= 0 && i < base.Items.Count) { syncing = true; base.SetItemCheckState(i, Items[i].CheckState); syncing = false; } };
        }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public new BorderStyles BorderStyle { get; set; }
        /// <summary>
        /// BorderStyle and this SelectionMode are only stored and never passed to the WinForms
        /// list, which keeps its single selection; DevExpress selects as the mode says.
        /// </summary>
        public new SelectionMode SelectionMode { get; set; } = SelectionMode.One;
        public new CheckedListBoxItemCollection Items { get; }
        public new object DataSource { get => dataSource; set { dataSource = value; Load(); } }
        public new string DisplayMember { get => displayMember; set { displayMember = value ?? ""; Load(); } }
        public new string ValueMember { get => valueMember; set { valueMember = value ?? ""; Load(); } }
        public int ItemCount => Items.Count;
        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); Sync(); }
        public new List<object> CheckedItems { get { var l = new List<object>(); foreach (var i in Items) if (i.CheckState == CheckState.Checked) l.Add(i.Value); return l; } }
        public new object SelectedValue => SelectedIndex < 0 ? null : Items[SelectedIndex].Value;
        public new object SelectedItem => SelectedIndex < 0 ? null : Items[SelectedIndex];
        void Load()
        {
            var l = ListHelper.GetList(dataSource); if (l == null) return;
            Items.BeginUpdate(); Items.Clear();
            foreach (var r in l) Items.Add(new CheckedListBoxItem(ListHelper.Value(r, valueMember), Convert.ToString(ListHelper.Value(r, displayMember.Length > 0 ? displayMember : valueMember))));
            Items.EndUpdate();
        }
        void Sync()
        {
            syncing = true;
            BeginUpdate(); base.Items.Clear();
            foreach (var i in Items) base.Items.Add(i, i.CheckState);
            EndUpdate();
            syncing = false;
        }
        public object GetItem(int index) => index >= 0 && index < Items.Count ? Items[index] : null;
        public new void SetItemChecked(int index, bool value) => SetItemCheckState(index, value ? CheckState.Checked : CheckState.Unchecked);
        public new void SetItemCheckState(int index, CheckState value) => Items[index].CheckState = value;
        public void CheckAll() { for (int i = 0; i < Items.Count; i++) SetItemChecked(i, true); }
        public void UnCheckAll() { for (int i = 0; i < Items.Count; i++) SetItemChecked(i, false); }
        public void UnSelectAll() => ClearSelected();
        protected override void OnItemCheck(System.Windows.Forms.ItemCheckEventArgs ice)
        {
            base.OnItemCheck(ice);
            if (syncing || ice.Index >= Items.Count) return;
            var item = Items[ice.Index];
            syncing = true; item.CheckState = ice.NewValue; syncing = false;
            ItemCheck?.Invoke(this, new DevExpress.XtraEditors.Controls.ItemCheckEventArgs(ice.Index, ice.NewValue));
            ice.NewValue = item.CheckState;
        }
        public new event DevExpress.XtraEditors.Controls.ItemCheckEventHandler ItemCheck;
        public new event ListBoxDrawItemEventHandler DrawItem;
        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            if (DrawItem != null && e.Index >= 0 && e.Index < Items.Count)
            {
                var a = new AppearanceObject { ForeColor = e.ForeColor, BackColor = e.BackColor };
                var args = new ListBoxDrawItemEventArgs(e.Graphics, a, e.Bounds, Items[e.Index], e.Index, e.State);
                DrawItem(this, args);
                if (args.Handled) return;
                e = new DrawItemEventArgs(e.Graphics, e.Font, e.Bounds, e.Index, e.State, a.ForeColor, a.BackColor);
            }
            base.OnDrawItem(e);
        }
    }

}


namespace DevExpress.XtraEditors
{
    /// <summary>
    /// The whole client is an empty component here and feeds no date range to any range control,
    /// unlike DevExpress.
    /// </summary>
    public class DateTimeChartRangeControlClient : Component, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
    }
}
