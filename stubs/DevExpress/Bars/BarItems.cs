// Stand-in for DevExpress's WinForms library: XtraBars items (buttons, sub-menus, static, edit, list items) and popup menus.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;

namespace DevExpress.XtraBars
{
    /// <summary>
    /// Imitates XtraBars items and popup menus by building WinForms ToolStrip items for them. Each
    /// BarItem keeps a list of the ToolStripItems made for its links. AddViews creates each one
    /// through CreateView, tags it with its link, and drops it from that list when it is disposed.
    /// Property setters call Sync, which reruns UpdateView on each listed view. Sub-menus, link
    /// containers and popup menus fill their drop-downs from their ItemLinks through BarView.Fill,
    /// and popup menus refill each time they open. Clicks go through OnClick, which raises
    /// ItemClick and then the manager's RaiseItemClick.
    /// </summary>
    public class BarItemImageOptions
    {
        internal BarItem owner;
        int index = -1, largeIndex = -1; Image image, large;
        public int ImageIndex { get => index; set { index = value; owner?.Sync(); } }
        public int LargeImageIndex { get => largeIndex; set { largeIndex = value; owner?.Sync(); } }
        public Image Image { get => image; set { image = value; owner?.Sync(); } }
        public Image LargeImage { get => large; set { large = value; owner?.Sync(); } }
        public int DisabledImageIndex { get; set; } = -1;
        public object Images { get; set; }
    }

    public class BarItemAppearance
    {
        public AppearanceObject Normal { get; } = new AppearanceObject();
        public AppearanceObject Pressed { get; } = new AppearanceObject();
        public AppearanceObject Disabled { get; } = new AppearanceObject();
    }

    public class BarItem : Component
    {
        internal BarManager manager;
        internal readonly List<BarItemLink> links = new List<BarItemLink>();
        internal readonly List<ToolStripItem> views = new List<ToolStripItem>();
        string caption = ""; bool enabled = true; BarItemVisibility visibility; string hint;
        BarItemPaintStyle paint; BarItemLinkAlignment align;
        public BarItem() { ImageOptions = new BarItemImageOptions { owner = this }; }
        public BarManager Manager { get => manager; set { if (value != null) value.Items.Add(this); else manager = null; } }
        public string Caption { get => caption; set { caption = value ?? ""; Sync(); } }
        public bool Enabled { get => enabled; set { enabled = value; Sync(); } }
        public BarItemVisibility Visibility { get => visibility; set { visibility = value; Sync(); } }
        public string Hint { get => hint; set { hint = value; Sync(); } }
        public object Tag { get; set; }
        public string Name { get; set; }
        public int Id { get; set; }
        public BarItemImageOptions ImageOptions { get; }
        public int ImageIndex { get => ImageOptions.ImageIndex; set => ImageOptions.ImageIndex = value; }
        public int LargeImageIndex { get => ImageOptions.LargeImageIndex; set => ImageOptions.LargeImageIndex = value; }
        public Image Glyph { get => ImageOptions.Image; set => ImageOptions.Image = value; }
        public Image LargeGlyph { get => ImageOptions.LargeImage; set => ImageOptions.LargeImage = value; }
        public BarItemPaintStyle PaintStyle { get => paint; set { paint = value; Sync(); } }
        public BarItemLinkAlignment Alignment { get => align; set { align = value; Sync(); } }
        public BarShortcut ItemShortcut { get; set; } = BarShortcut.Empty;
        public BarItemAppearance ItemAppearance { get; } = new BarItemAppearance();
        public AppearanceObject Appearance => ItemAppearance.Normal;
        public SuperToolTip SuperTip { get; set; }
        public DevExpress.XtraBars.Ribbon.RibbonItemStyles RibbonStyle { get => ribbonStyle; set { ribbonStyle = value; Sync(); } }
        DevExpress.XtraBars.Ribbon.RibbonItemStyles ribbonStyle;
        public int LargeWidth { get; set; }
        public int Width { get; set; }
        public bool AllowRightClickInMenu { get; set; } = true;
        public bool CausesValidation { get; set; }
        internal bool IsLargeImageExist => LargeGlyph != null || LargeImageIndex >= 0;
        public IList<BarItemLink> Links => links.AsReadOnly();
        public event ItemClickEventHandler ItemClick;

        public virtual void PerformClick() => OnClick(links.Count > 0 ? links[0] : null);
        internal virtual void OnClick(BarItemLink link)
        {
            if (!enabled) return;
            var e = new ItemClickEventArgs(this, link);
            ItemClick?.Invoke((object)manager ?? this, e);
            manager?.RaiseItemClick(e);
        }

        internal virtual void AddViews(ToolStripItemCollection target, BarItemLink link, bool menu)
        {
            var v = CreateView(link, menu);
            if (v == null) return;
            v.Tag = link;
            views.Add(v);
            v.Disposed += (s, e) => views.Remove(v);
            target.Add(v);
            UpdateView(v);
        }
        internal virtual ToolStripItem CreateView(BarItemLink link, bool menu)
        {
            ToolStripItem v = menu ? new ToolStripMenuItem() : (ToolStripItem)new ToolStripButton();
            v.Click += (s, e) => OnClick(link);
            return v;
        }
        internal Image ViewImage(bool large)
        {
            var images = manager?.Images;
            Image img = large ? (LargeGlyph ?? BarView.Image(manager?.LargeImages, LargeImageIndex)) : null;
            return img ?? Glyph ?? BarView.Image(ImageOptions.Images ?? images, ImageIndex);
        }
        internal virtual void UpdateView(ToolStripItem v)
        {
            var link = v.Tag as BarItemLink;
            v.Text = link?.Caption ?? caption;
            v.Enabled = enabled;
            v.Available = visibility != BarItemVisibility.Never && visibility != BarItemVisibility.OnlyInCustomizing && (link == null || link.Visible);
            v.ToolTipText = hint ?? SuperTip?.ToString();
            v.Alignment = align == BarItemLinkAlignment.Right ? ToolStripItemAlignment.Right : ToolStripItemAlignment.Left;
            bool large = v.Owner is ToolStrip o && o.Parent is DevExpress.XtraBars.Ribbon.RibbonControl && ((RibbonStyle & DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large) != 0 || RibbonStyle == 0 && IsLargeImageExist);
            v.Image = ViewImage(large);
            if (large) { v.TextImageRelation = TextImageRelation.ImageAboveText; v.ImageScaling = ToolStripItemImageScaling.None; }
            var ps = link != null && link.PaintStyle != BarItemPaintStyle.Standard ? link.PaintStyle : paint;
            bool inMenu = v is ToolStripMenuItem && !(v.Owner is MenuStrip);
            v.DisplayStyle = inMenu || v.Image == null || ps == BarItemPaintStyle.Caption || ps == BarItemPaintStyle.CaptionGlyph || large
                ? (ps == BarItemPaintStyle.Caption && !inMenu ? ToolStripItemDisplayStyle.Text : ToolStripItemDisplayStyle.ImageAndText)
                : ToolStripItemDisplayStyle.Image;
            Relayout(v);
        }
        internal static void Relayout(ToolStripItem v) { if (v.AutoSize) { v.AutoSize = false; v.AutoSize = true; } if (!BarView.filling) v.Owner?.PerformLayout(); }
        internal void Sync() { foreach (var v in views.ToArray()) UpdateView(v); }
        public void Refresh() => Sync();
        protected override void Dispose(bool disposing) { if (disposing) { foreach (var v in views.ToArray()) v.Dispose(); manager?.Items.Remove(this); } base.Dispose(disposing); }
        public override string ToString() => Caption;
    }

    public class BarButtonItem : BarItem
    {
        bool down; BarButtonStyle style;
        public BarButtonItem() { }
        public BarButtonItem(BarManager manager, string caption) : this(manager, caption, -1) { }
        public BarButtonItem(BarManager manager, string caption, int imageIndex) { Manager = manager; Caption = caption; ImageIndex = imageIndex; }
        public BarButtonStyle ButtonStyle { get => style; set { style = value; Sync(); } }
        public bool Down { get => down; set { if (down == value) return; down = value; Sync(); } }
        public bool ActAsDropDown { get; set; }
        public PopupControl DropDownControl { get; set; }
        internal override void OnClick(BarItemLink link)
        {
            if (Enabled && (style == BarButtonStyle.Check || style == BarButtonStyle.CheckDropDown) ) Down = !down;
            base.OnClick(link);
        }
        internal override ToolStripItem CreateView(BarItemLink link, bool menu)
        {
            if (!menu && (style == BarButtonStyle.DropDown || style == BarButtonStyle.CheckDropDown) && DropDownControl != null)
            {
                ToolStripDropDownItem d = ActAsDropDown ? new ToolStripDropDownButton() : (ToolStripDropDownItem)new ToolStripSplitButton();
                if (d is ToolStripSplitButton sb) sb.ButtonClick += (s, e) => OnClick(link);
                d.DropDown = DropDownControl.GetDropDown();
                return d;
            }
            return base.CreateView(link, menu);
        }
        internal override void UpdateView(ToolStripItem v)
        {
            base.UpdateView(v);
            if (v is ToolStripButton b) b.Checked = down; else if (v is ToolStripMenuItem m) m.Checked = down;
        }
    }

    public class BarLargeButtonItem : BarButtonItem
    {
        public int MinSize { get; set; }
        public bool CaptionAlignment { get; set; }
    }

    public class BarCheckItem : BarItem
    {
        bool check;
        public BarCheckItem() { }
        public BarCheckItem(BarManager manager, bool check) { Manager = manager; this.check = check; }
        public bool Checked { get => check; set { if (check == value) return; check = value; Sync(); CheckedChanged?.Invoke((object)manager ?? this, new ItemClickEventArgs(this, null)); } }
        public event ItemClickEventHandler CheckedChanged;
        internal override void OnClick(BarItemLink link) { if (Enabled) Checked = !check; base.OnClick(link); }
        internal override void UpdateView(ToolStripItem v)
        {
            base.UpdateView(v);
            if (v is ToolStripButton b) b.Checked = check; else if (v is ToolStripMenuItem m) m.Checked = check;
        }
    }

    public class BarStaticItem : BarItem
    {
        public BarStaticItem() { }
        public BarStaticItem(BarManager manager, string caption) { Manager = manager; Caption = caption; }
        public BarStaticItemSize AutoSize { get; set; } = BarStaticItemSize.Content;
        public StringAlignment TextAlignment { get; set; } = StringAlignment.Near;
        /// <summary>
        /// The border style is only stored and no view reads it, so this stub draws no border,
        /// while DevExpress draws the static item with the chosen border style.
        /// </summary>
        public DevExpress.XtraEditors.Controls.BorderStyles Border { get; set; }
        internal override ToolStripItem CreateView(BarItemLink link, bool menu)
        {
            var l = new ToolStripStatusLabel { Spring = AutoSize == BarStaticItemSize.Spring, TextAlign = TextAlignment == StringAlignment.Far ? ContentAlignment.MiddleRight : TextAlignment == StringAlignment.Center ? ContentAlignment.MiddleCenter : ContentAlignment.MiddleLeft };
            if (AutoSize == BarStaticItemSize.None && Width > 0) { l.AutoSize = false; l.Width = Width; }
            l.Click += (s, e) => OnClick(link);
            return l;
        }
        internal override void UpdateView(ToolStripItem v)
        {
            base.UpdateView(v);
            v.DisplayStyle = v.Image != null ? ToolStripItemDisplayStyle.ImageAndText : ToolStripItemDisplayStyle.Text;
            var a = ItemAppearance.Normal;
            if (a.Options.UseForeColor) v.ForeColor = a.ForeColor;
            if (a.Options.UseFont) v.Font = a.Font;
        }
    }

    public class BarHeaderItem : BarStaticItem
    {
        internal override void UpdateView(ToolStripItem v) { base.UpdateView(v); v.Font = new Font(v.Font, FontStyle.Bold); }
    }

    public class BarSubItem : BarItem, ILinksOwner
    {
        public BarSubItem() { ItemLinks = new BarItemLinkCollection(this); LinksPersistInfo = new LinksInfo(ItemLinks); }
        public BarSubItem(BarManager manager, string caption) : this() { Manager = manager; Caption = caption; }
        public BarItemLinkCollection ItemLinks { get; }
        public LinksInfo LinksPersistInfo { get; }
        public int MenuBarWidth { get; set; }
        public event EventHandler Popup;
        public event EventHandler CloseUp;
        public BarItemLink AddItem(BarItem item) => ItemLinks.Add(item);
        public void ClearLinks() => ItemLinks.Clear();
        void ILinksOwner.LinksChanged() { foreach (var v in views.ToArray()) if (v is ToolStripDropDownItem d) BarView.Fill(d.DropDownItems, ItemLinks, true); }
        internal override ToolStripItem CreateView(BarItemLink link, bool menu)
        {
            ToolStripDropDownItem d = menu ? new ToolStripMenuItem() : (ToolStripDropDownItem)new ToolStripDropDownButton();
            d.Click += (s, e) => { if (d.HasDropDownItems) return; OnClick(link); Popup?.Invoke(this, EventArgs.Empty); if (d.HasDropDownItems) d.ShowDropDown(); };
            d.DropDownOpening += (s, e) => { OnClick(link); Popup?.Invoke(this, EventArgs.Empty); BarView.Fill(d.DropDownItems, ItemLinks, true); };
            d.DropDownClosed += (s, e) => CloseUp?.Invoke(this, EventArgs.Empty);
            BarView.Fill(d.DropDownItems, ItemLinks, true);
            return d;
        }
    }

    public class BarLinkContainerItem : BarItem, ILinksOwner
    {
        public BarLinkContainerItem() { ItemLinks = new BarItemLinkCollection(this); LinksPersistInfo = new LinksInfo(ItemLinks); }
        public BarItemLinkCollection ItemLinks { get; }
        public LinksInfo LinksPersistInfo { get; }
        public BarItemLink AddItem(BarItem item) => ItemLinks.Add(item);
        void ILinksOwner.LinksChanged() { }
        internal override void AddViews(ToolStripItemCollection target, BarItemLink link, bool menu)
        {
            foreach (BarItemLink l in ItemLinks) { if (l.BeginGroup && target.Count > 0) target.Add(new ToolStripSeparator()); l.Item.AddViews(target, l, menu); }
        }
    }


    public class BarListItem : BarItem
    {
        public int MaxSubItemTextWidth { get; set; }
        public int MenuBarWidth { get; set; }
        /// <summary>
        /// Adds no view, so a BarListItem shows nothing in this stub, whereas in DevExpress it
        /// shows the entries of its string list as menu items.
        /// </summary>
        internal override void AddViews(ToolStripItemCollection target, BarItemLink link, bool menu) { }
    }

    public class BarToolbarsListItem : BarItem
    {
        internal override void AddViews(ToolStripItemCollection target, BarItemLink link, bool menu)
        {
            if (manager == null) return;
            foreach (Bar b in manager.Bars)
            {
                var bar = b;
                var m = new ToolStripMenuItem(bar.Text ?? bar.BarName) { Checked = bar.Visible };
                m.Click += (s, e) => bar.Visible = !bar.Visible;
                target.Add(m);
            }
        }
    }

    public class BarEditItem : BarItem
    {
        object value; DevExpress.XtraEditors.Repository.RepositoryItem edit;
        public BarEditItem() { }
        public BarEditItem(BarManager manager, DevExpress.XtraEditors.Repository.RepositoryItem edit) { Manager = manager; Edit = edit; }
        public DevExpress.XtraEditors.Repository.RepositoryItem Edit { get => edit; set { edit = value; foreach (var v in views.ToArray()) { v.Owner?.Items.Remove(v); v.Dispose(); } } }
        public object EditValue
        {
            get => value;
            set
            {
                if (Equals(this.value, value)) return;
                this.value = value;
                foreach (var v in views) if (v is ToolStripControlHost h && h.Control is DevExpress.XtraEditors.BaseEdit be) be.EditValue = value; else if (v is ToolStripControlHost h2) h2.Control.Text = value?.ToString();
                // the value a designer gives it while its manager loads is no change
                if (!(Manager?.IsLoading ?? false)) EditValueChanged?.Invoke(this, EventArgs.Empty);
            }
        }
        public int EditHeight { get; set; }
        public event EventHandler EditValueChanged;
        internal override ToolStripItem CreateView(BarItemLink link, bool menu)
        {
            Control c = (Control)edit?.CreateEditor() ?? new TextBox();
            c.Width = Width > 0 ? Width : 100;
            var h = new ToolStripControlHost(c) { AutoSize = false, Width = c.Width };
            // the editors of one repository item share its EditValueChanged: only this view's own change is taken
            if (c is DevExpress.XtraEditors.BaseEdit be) { be.EditValue = value; be.EditValueChanged += (s, e) => { if (s == be) EditValue = be.EditValue; }; }
            else { c.Text = value?.ToString(); c.TextChanged += (s, e) => EditValue = c.Text; }
            return h;
        }
        internal override void AddViews(ToolStripItemCollection target, BarItemLink link, bool menu)
        {
            // in a ribbon the editor shows its caption before it
            if (!menu && Caption.Length > 0 && link?.Links?.Owner is DevExpress.XtraBars.Ribbon.RibbonPageGroup)
            {
                var l = new ToolStripLabel(Caption) { Tag = link };
                views.Add(l); l.Disposed += (s, e) => views.Remove(l); target.Add(l); UpdateView(l);
            }
            base.AddViews(target, link, menu);
        }
        internal override void UpdateView(ToolStripItem v) { v.Enabled = Enabled; v.Available = Visibility != BarItemVisibility.Never; v.ToolTipText = Caption; if (v is ToolStripLabel) v.Text = Caption; if (v is ToolStripControlHost h) h.Control.Visible = v.Available; }
    }

    public abstract class PopupControl : Component
    {
        internal abstract ToolStripDropDown GetDropDown();
    }

    public class PopupMenuBase : PopupControl, ILinksOwner, ISupportInitialize
    {
        ContextMenuStrip strip; BarManager manager;
        public PopupMenuBase() { ItemLinks = new BarItemLinkCollection(this); LinksPersistInfo = new LinksInfo(ItemLinks); }
        public BarManager Manager { get => manager; set => manager = value; }
        public BarItemLinkCollection ItemLinks { get; }
        public LinksInfo LinksPersistInfo { get; }
        public string Name { get; set; }
        public bool Visible => strip != null && strip.Visible;
        public event CancelEventHandler BeforePopup;
        public event EventHandler Popup;
        public event EventHandler CloseUp;
        public BarItemLink AddItem(BarItem item) => ItemLinks.Add(item);
        public void ClearLinks() => ItemLinks.Clear();
        public void BeginInit() { }
        public void EndInit() { }
        void ILinksOwner.LinksChanged() { if (strip != null && !strip.Visible) BarView.Fill(strip.Items, ItemLinks, true); }
        internal override ToolStripDropDown GetDropDown()
        {
            if (strip == null)
            {
                strip = new ContextMenuStrip();
                strip.Opening += (s, e) => { var c = new CancelEventArgs(); BeforePopup?.Invoke(this, c); if (c.Cancel) { e.Cancel = true; return; } BarView.Fill(strip.Items, ItemLinks, true); e.Cancel = strip.Items.Count == 0; };
                strip.Opened += (s, e) => Popup?.Invoke(this, EventArgs.Empty);
                strip.Closed += (s, e) => CloseUp?.Invoke(this, EventArgs.Empty);
                BarView.Fill(strip.Items, ItemLinks, true);
            }
            return strip;
        }
        public void ShowPopup(Point p) => GetDropDown().Show(p);
        public void ShowPopup(BarManager manager, Point p) { Manager = manager; ShowPopup(p); }
        public void HidePopup() => strip?.Close();
        protected override void Dispose(bool disposing) { if (disposing) strip?.Dispose(); base.Dispose(disposing); }
    }

    public class PopupMenu : PopupMenuBase
    {
        public PopupMenu() { }
        public PopupMenu(IContainer container) { container?.Add(this); }
        public PopupMenu(BarManager manager) { Manager = manager; }
        public DevExpress.XtraBars.Ribbon.RibbonControl Ribbon { get => ribbon; set { ribbon = value; if (value != null) Manager = value.Manager; } }
        DevExpress.XtraBars.Ribbon.RibbonControl ribbon;
    }

    public class PopupControlContainer : Panel
    {
    }
}
