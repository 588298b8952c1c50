// Stand-in for DevExpress's WinForms library: RibbonControl, RibbonForm, pages, groups and status bar over tool strips.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.XtraBars.Ribbon
{
    [Flags] public enum RibbonItemStyles { Default = 0, Large = 1, SmallWithText = 2, SmallWithoutText = 4, All = 7 }
    public enum ShowPageHeadersMode { Default, Show, Hide, ShowOnMultiplePages }
    public enum RibbonQuickAccessToolbarLocation { Default, Above, Below, Hidden }

    public class RibbonBarManager : BarManager
    {
        internal RibbonBarManager(RibbonControl ribbon) { Ribbon = ribbon; }
        public RibbonControl Ribbon { get; }
        internal override void Relayout() { }
    }

    public class RibbonQuickAccessToolbar
    {
        public bool ShowCustomizeItem { get; set; } = true;
        public BarItemLinkCollection ItemLinks { get; } = new BarItemLinkCollection(null);
    }

    public class RibbonMiniToolbar : Component
    {
        public RibbonMiniToolbar() { ItemLinks = new BarItemLinkCollection(null); }
        public RibbonMiniToolbar(IContainer container) : this() { container?.Add(this); }
        public BarItemLinkCollection ItemLinks { get; }
    }

    public class RibbonMiniToolbarCollection : CollectionBase
    {
        public int Add(RibbonMiniToolbar t) => List.Add(t);
        public RibbonMiniToolbar this[int i] => (RibbonMiniToolbar)List[i];
    }

    public class RibbonPageGroup : Component, ILinksOwner
    {
        string text;
        public RibbonPageGroup() { ItemLinks = new BarItemLinkCollection(this); }
        public RibbonPageGroup(string text) : this() { Text = text; }
        public string Text { get => text; set { text = value; Page?.Changed(); } }
        public string Name { get; set; }
        public object Tag { get; set; }
        public bool Visible { get => visible; set { visible = value; Page?.Changed(); } }
        bool visible = true;
        public DevExpress.Utils.DefaultBoolean CaptionButtonVisible { get; set; }
        public bool AllowTextClipping { get; set; } = true;
        public int ImageIndex { get; set; } = -1;
        public BarItemLinkCollection ItemLinks { get; }
        public RibbonPage Page { get; internal set; }
        public event RibbonPageGroupEventHandler CaptionButtonClick;
        internal bool HasCaptionButton => CaptionButtonVisible != DevExpress.Utils.DefaultBoolean.False && CaptionButtonClick != null;
        internal void RaiseCaptionButtonClick() => CaptionButtonClick?.Invoke(this, new RibbonPageGroupEventArgs(this));
        void ILinksOwner.LinksChanged() => Page?.Changed();
    }

    public class RibbonPageGroupEventArgs : EventArgs
    {
        public RibbonPageGroupEventArgs(RibbonPageGroup group) { PageGroup = group; }
        public RibbonPageGroup PageGroup { get; }
    }
    public delegate void RibbonPageGroupEventHandler(object sender, RibbonPageGroupEventArgs e);

    public class RibbonPageGroupCollection : CollectionBase
    {
        readonly RibbonPage page;
        internal RibbonPageGroupCollection(RibbonPage page) { this.page = page; }
        public RibbonPageGroup this[int i] => (RibbonPageGroup)List[i];
        public int Add(RibbonPageGroup g) { g.Page = page; int i = List.Add(g); page.Changed(); return i; }
        public void AddRange(RibbonPageGroup[] groups) { foreach (var g in groups) Add(g); }
        public void Remove(RibbonPageGroup g) { List.Remove(g); page.Changed(); }
        public bool Contains(RibbonPageGroup g) => List.Contains(g);
    }

    public class RibbonPage : Component
    {
        string text;
        public RibbonPage() { Groups = new RibbonPageGroupCollection(this); }
        public RibbonPage(string text) : this() { Text = text; }
        public string Text { get => text; set { text = value; Ribbon?.Rebuild(); } }
        public string Name { get; set; }
        public object Tag { get; set; }
        public bool Visible { get => visible; set { visible = value; Ribbon?.Rebuild(); } }
        bool visible = true;
        public int ImageIndex { get; set; } = -1;
        public RibbonPageGroupCollection Groups { get; }
        public RibbonControl Ribbon { get; internal set; }
        internal void Changed() { if (Ribbon != null && Ribbon.SelectedPage == this) Ribbon.Rebuild(); }
    }

    public class RibbonPageCollection : CollectionBase
    {
        readonly RibbonControl ribbon;
        internal RibbonPageCollection(RibbonControl r) { ribbon = r; }
        public RibbonPage this[int i] => (RibbonPage)List[i];
        public RibbonPage this[string text] { get { foreach (RibbonPage p in List) if (p.Text == text) return p; return null; } }
        public int Add(RibbonPage p) { p.Ribbon = ribbon; int i = List.Add(p); ribbon.Rebuild(); return i; }
        public void AddRange(RibbonPage[] pages) { foreach (var p in pages) Add(p); }
        public void Remove(RibbonPage p) { List.Remove(p); ribbon.Rebuild(); }
        public bool Contains(RibbonPage p) => List.Contains(p);
        public int IndexOf(RibbonPage p) => List.IndexOf(p);
    }


    /// <summary>
    /// This stub shows the page headers and the selected page's commands as two ToolStrips, while
    /// the library's RibbonControl paints its own ribbon.
    /// </summary>
    public class RibbonControl : Control, ISupportInitialize, DevExpress.Utils.Menu.IDXMenuManager
    {
        readonly ToolStrip headers = new ToolStrip { GripStyle = ToolStripGripStyle.Hidden, Dock = DockStyle.Top, Stretch = true };
        readonly ToolStrip content = new ToolStrip { GripStyle = ToolStripGripStyle.Hidden, Dock = DockStyle.Top, Stretch = true, AutoSize = false, ImageScalingSize = new Size(32, 32), LayoutStyle = ToolStripLayoutStyle.Flow };
        RibbonPage selected; int init; ShowPageHeadersMode headerMode;
        public RibbonControl()
        {
            Manager = new RibbonBarManager(this);
            Pages = new RibbonPageCollection(this);
            Dock = DockStyle.Top;
            Controls.Add(content);
            Controls.Add(headers);
            ExpandCollapseItem = new BarButtonItem { Caption = "", Visibility = BarItemVisibility.Never };
            Manager.ItemClick += (s, e) => ItemClick?.Invoke(this, e);
            content.Resize += (s, e) => FitHeight();
            content.Layout += (s, e) => FitHeight();
            headers.VisibleChanged += (s, e) => FitHeight();
            Rebuild();
        }
        public RibbonBarManager Manager { get; }
        public BarManagerItems Items => Manager.Items;
        public RibbonPageCollection Pages { get; }
        public BarButtonItem ExpandCollapseItem { get; }
        public int MaxItemId { get => Manager.MaxItemId; set => Manager.MaxItemId = value; }
        public object Images { get => Manager.Images; set { Manager.Images = value; Rebuild(); } }
        public object LargeImages { get => Manager.LargeImages; set { Manager.LargeImages = value; Rebuild(); } }
        public RibbonStatusBar StatusBar { get; set; }
        /// <summary>
        /// The quick access toolbar, ToolbarLocation and MiniToolbars are kept but never shown by
        /// Rebuild, unlike the library's ribbon, which displays the toolbar.
        /// </summary>
        public RibbonQuickAccessToolbar Toolbar { get; } = new RibbonQuickAccessToolbar();
        public RibbonMiniToolbarCollection MiniToolbars { get; } = new RibbonMiniToolbarCollection();
        public DevExpress.XtraEditors.Repository.RepositoryItemCollection RepositoryItems => Manager.RepositoryItems;
        /// <summary>
        /// DrawGroupCaptions is ignored: this stub draws no group captions and uses a group's Text
        /// only as the tooltip of its caption button, while the library shows each caption under
        /// its group.
        /// </summary>
        public DevExpress.Utils.DefaultBoolean DrawGroupCaptions { get; set; }
        public bool ShowToolbarCustomizeItem { get; set; } = true;
        public DevExpress.Utils.DefaultBoolean ShowDisplayOptionsMenuButton { get; set; }
        public RibbonQuickAccessToolbarLocation ToolbarLocation { get; set; }
        public ShowPageHeadersMode ShowPageHeadersMode { get => headerMode; set { headerMode = value; Rebuild(); } }
        public RibbonPage SelectedPage
        {
            get => selected ?? (Pages.Count > 0 ? Pages[0] : null);
            set
            {
                if (value == selected) return;
                selected = value; Rebuild();
                SelectedPageChanged?.Invoke(this, EventArgs.Empty);
            }
        }
        public event ItemClickEventHandler ItemClick;
        public event EventHandler SelectedPageChanged;
        public void BeginInit() => init++;
        public void EndInit() { if (--init <= 0) { init = 0; Rebuild(); } }
        public void ForceInitialize() => Rebuild();

        internal void Rebuild()
        {
            if (init > 0 || IsDisposed) return;
            SuspendLayout();
            foreach (ToolStripItem i in new ArrayList(headers.Items)) i.Dispose();
            headers.Items.Clear();
            var page = SelectedPage;
            foreach (RibbonPage p in Pages)
            {
                if (!p.Visible) continue;
                var rp = p;
                var b = new ToolStripButton(p.Text) { Checked = p == page, DisplayStyle = ToolStripItemDisplayStyle.Text };
                b.Click += (s, e) => SelectedPage = rp;
                headers.Items.Add(b);
            }
            headers.Visible = headerMode != ShowPageHeadersMode.Hide && !(headerMode == ShowPageHeadersMode.ShowOnMultiplePages && Pages.Count < 2);
            var all = new BarItemLinkCollection(null);
            BarView.Fill(content.Items, all, false);
            if (page != null)
                foreach (RibbonPageGroup g in page.Groups)
                {
                    if (!g.Visible) continue;
                    if (content.Items.Count > 0) content.Items.Add(new ToolStripSeparator());
                    foreach (BarItemLink l in g.ItemLinks) { if (l.BeginGroup) content.Items.Add(new ToolStripSeparator()); l.Item.AddViews(content.Items, l, false); }
                    if (g.HasCaptionButton) { var grp = g; var cb = new ToolStripButton("\u2198") { ToolTipText = g.Text }; cb.Click += (s, e) => grp.RaiseCaptionButtonClick(); content.Items.Add(cb); }
                }
            foreach (ToolStripItem i in content.Items) if (i.Tag is BarItemLink bl) bl.Item.UpdateView(i);
            ResumeLayout(true);
            FitHeight();
        }
        void FitHeight()
        {
            // the commands wrap onto more rows where one row does not hold them (a ribbon's groups all stay in reach)
            int h = 25, x = 0, row = 0, rows = 0, w = Math.Max(content.Width - content.Padding.Horizontal, 1);
            foreach (ToolStripItem i in content.Items)
            {
                if (!i.Available) continue;
                var s = i.GetPreferredSize(Size.Empty);
                if (x > 0 && x + s.Width + i.Margin.Horizontal > w) { rows += row; x = 0; row = 0; }
                x += s.Width + i.Margin.Horizontal; row = Math.Max(row, s.Height + i.Margin.Vertical);
            }
            h = Math.Max(h, rows + row + content.Padding.Vertical + 4);
            if (content.Height != h) content.Height = h;
            Height = (headers.Visible ? headers.PreferredSize.Height : 0) + h;
        }
        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); Rebuild(); }
        protected override void Dispose(bool disposing) { if (disposing) Manager.Dispose(); base.Dispose(disposing); }
    }

    public class RibbonStatusBar : Control, ILinksOwner
    {
        readonly StatusStrip strip = new StatusStrip { SizingGrip = false, Dock = DockStyle.Fill };
        public RibbonStatusBar() { ItemLinks = new BarItemLinkCollection(this); Dock = DockStyle.Bottom; Controls.Add(strip); Height = strip.PreferredSize.Height; }
        public RibbonControl Ribbon { get; set; }
        public BarItemLinkCollection ItemLinks { get; }
        void ILinksOwner.LinksChanged() => BarView.Fill(strip.Items, ItemLinks, false);
    }

    public class RibbonForm : DevExpress.XtraEditors.XtraForm
    {
        /// <summary>
        /// Setting Ribbon or StatusBar only stores the reference here, while the library's
        /// RibbonForm merges the ribbon into its title bar.
        /// </summary>
        public RibbonControl Ribbon { get; set; }
        public RibbonStatusBar StatusBar { get; set; }
    }
}
