// Stand-in for DevExpress's WinForms library: XtraBars core (BarManager, Bar, links, dock controls) over tool strips.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.XtraBars
{
    public delegate void ItemClickEventHandler(object sender, ItemClickEventArgs e);
    public class ItemClickEventArgs : EventArgs
    {
        public ItemClickEventArgs(BarItem item, BarItemLink link) { Item = item; Link = link; }
        public BarItem Item { get; }
        public BarItemLink Link { get; }
    }
    public class ShortcutItemClickEventArgs : CancelEventArgs
    {
        public ShortcutItemClickEventArgs(BarItem item, BarItemLink link, BarShortcut shortcut) { Item = item; Link = link; Shortcut = shortcut; }
        public BarItem Item { get; }
        public BarItemLink Link { get; }
        public BarShortcut Shortcut { get; }
    }
    public delegate void ShortcutItemClickEventHandler(object sender, ShortcutItemClickEventArgs e);
    public enum BarItemVisibility { Always, Never, OnlyInCustomizing, OnlyInRuntime }
    public enum BarButtonStyle { Default, Check, DropDown, CheckDropDown }
    public enum BarItemPaintStyle { Standard, Caption, CaptionInMenu, CaptionGlyph }
    public enum BarDockStyle { None, Left, Top, Right, Bottom, Standalone }
    public enum BarItemLinkAlignment { Default, Left, Right }
    public enum BarStaticItemSize { None, Content, Spring }
    [Flags] public enum BarLinkUserDefines { None = 0, Caption = 1, Glyph = 2, PaintStyle = 4, Width = 8, KeyTip = 16 }

    internal interface ILinksOwner { void LinksChanged(); }

    internal static class BarView
    {
        public static Image Image(object images, int index)
        {
            if (index < 0) return null;
            ImageList.ImageCollection c = images is DevExpress.Utils.ImageCollection ic ? ic.Images : (images as ImageList)?.Images;
            return c != null && index < c.Count ? c[index] : null;
        }

        internal static bool filling;
        public static void Fill(ToolStripItemCollection target, BarItemLinkCollection links, bool menu)
        {
            bool outer = !filling;
            filling = true;
            try { FillCore(target, links, menu); } finally { if (outer) filling = false; }
            if (outer && target.Count > 0) target[0].Owner?.PerformLayout();
        }
        static void FillCore(ToolStripItemCollection target, BarItemLinkCollection links, bool menu)
        {
            var old = new ToolStripItem[target.Count];
            target.CopyTo(old, 0);
            target.Clear();
            foreach (var o in old) o.Dispose();
            foreach (BarItemLink l in links)
            {
                if (l.Item == null) continue;
                if (l.BeginGroup && target.Count > 0) target.Add(new ToolStripSeparator());
                l.Item.AddViews(target, l, menu);
            }
        }
    }

    public class BarItemLink
    {
        string caption;
        internal BarItemLink(BarItem item, BarItemLinkCollection owner) { Item = item; Links = owner; }
        public BarItem Item { get; }
        internal BarItemLinkCollection Links { get; }
        public bool BeginGroup { get => begin; set { begin = value; Links?.Changed(); } }
        bool begin;
        public string Caption { get => caption ?? Item.Caption; set { caption = value; Item.Sync(); } }
        public bool Visible { get => visible; set { visible = value; Item.Sync(); } }
        bool visible = true;
        public BarItemPaintStyle PaintStyle { get; set; }
        public string KeyTip { get; set; }
        public int Width { get; set; }
        public object Data { get; set; }
        public bool Enabled => Item.Enabled;
        public override string ToString() => Caption;
    }

    public class BarItemLinkCollection : IEnumerable
    {
        readonly List<BarItemLink> list = new List<BarItemLink>();
        internal ILinksOwner Owner;
        internal BarItemLinkCollection(ILinksOwner owner) { Owner = owner; }
        internal void Changed() => Owner?.LinksChanged();
        public int Count => list.Count;
        public BarItemLink this[int index] => list[index];
        public IEnumerator GetEnumerator() => list.GetEnumerator();
        public BarItemLink Add(BarItem item) => Insert(list.Count, item);
        public BarItemLink Add(BarItem item, bool beginGroup) { var l = Add(item); l.BeginGroup = beginGroup; return l; }
        public void AddRange(BarItem[] items) { foreach (var i in items) Add(i); }
        public BarItemLink Insert(int index, BarItem item)
        {
            var l = new BarItemLink(item, this);
            list.Insert(Math.Min(index, list.Count), l);
            item.links.Add(l);
            Changed();
            return l;
        }
        public BarItemLink Insert(BarItemLink before, BarItem item) => Insert(before == null ? list.Count : list.IndexOf(before), item);
        public int IndexOf(BarItemLink link) => list.IndexOf(link);
        public void Remove(BarItemLink link) { if (list.Remove(link)) { link.Item.links.Remove(link); Changed(); } }
        public void Remove(BarItem item) { var l = list.Find(x => x.Item == item); if (l != null) Remove(l); }
        public void RemoveAt(int index) => Remove(list[index]);
        public void Clear() { foreach (var l in list) l.Item.links.Remove(l); list.Clear(); Changed(); }
    }

    public class LinkPersistInfo
    {
        public LinkPersistInfo(BarItem item) { Item = item; }
        public LinkPersistInfo(BarItem item, bool beginGroup) { Item = item; BeginGroup = beginGroup; }
        public LinkPersistInfo(BarLinkUserDefines userDefine, BarItem item, string caption) { Item = item; UserDefine = userDefine; Caption = caption; }
        public LinkPersistInfo(BarLinkUserDefines userDefine, BarItem item, BarItemPaintStyle paintStyle) { Item = item; UserDefine = userDefine; PaintStyle = paintStyle; }
        /// <summary>
        /// glyph, mostRecentlyUsed and dropDownKeyTip are ignored in this stub, so a link made from
        /// this info gets no glyph or drop-down key tip of its own.
        /// </summary>
        public LinkPersistInfo(BarLinkUserDefines userDefine, BarItem item, string caption, bool beginGroup, bool mostRecentlyUsed, bool visible, int width, Image glyph, BarItemPaintStyle paintStyle, string keyTip, string dropDownKeyTip)
        { Item = item; UserDefine = userDefine; Caption = caption; BeginGroup = beginGroup; Visible = visible; Width = width; PaintStyle = paintStyle; KeyTip = keyTip; }
        public BarItem Item { get; }
        internal BarLinkUserDefines UserDefine { get; }
        public string Caption { get; }
        public bool BeginGroup { get; }
        public bool Visible { get; } = true;
        public int Width { get; }
        public BarItemPaintStyle PaintStyle { get; }
        public string KeyTip { get; }
        internal void AddTo(BarItemLinkCollection links)
        {
            if (Item == null) return;
            var l = links.Add(Item, BeginGroup);
            if ((UserDefine & BarLinkUserDefines.Caption) != 0) l.Caption = Caption;
            if ((UserDefine & BarLinkUserDefines.PaintStyle) != 0) l.PaintStyle = PaintStyle;
            l.KeyTip = KeyTip; l.Width = Width; l.Visible = Visible;
        }
    }

    public class LinksInfo : IEnumerable
    {
        readonly List<LinkPersistInfo> list = new List<LinkPersistInfo>();
        readonly BarItemLinkCollection target;
        internal LinksInfo(BarItemLinkCollection target) { this.target = target; }
        public int Count => list.Count;
        public LinkPersistInfo this[int index] => list[index];
        public IEnumerator GetEnumerator() => list.GetEnumerator();
        public void Add(LinkPersistInfo info) { list.Add(info); info.AddTo(target); }
        public void AddRange(LinkPersistInfo[] infos) { foreach (var i in infos) Add(i); }
        public void Clear() => list.Clear();
    }

    /// <summary>
    /// Relayout and Strip do not read these options: a bar's strip always stretches and a status
    /// strip never shows a size grip, whatever is set, while DevExpress applies them to the bar's
    /// look and behaviour.
    /// </summary>
    public class BarOptions
    {
        public bool AllowQuickCustomization { get; set; } = true;
        public bool DrawDragBorder { get; set; } = true;
        public bool UseWholeRow { get; set; }
        public bool MultiLine { get; set; }
        public bool DrawSizeGrip { get; set; }
        public bool DisableClose { get; set; }
        public bool DisableCustomization { get; set; }
        public bool DrawBorder { get; set; } = true;
        public bool RotateWhenVertical { get; set; } = true;
    }

    public class Bar : Component, ILinksOwner
    {
        internal ToolStrip strip;
        bool visible = true;
        public Bar() { ItemLinks = new BarItemLinkCollection(this); LinksPersistInfo = new LinksInfo(ItemLinks); }
        public Bar(BarManager manager) : this() { manager?.Bars.Add(this); }
        public Bar(BarManager manager, string name) : this(manager) { BarName = name; Text = name; }
        public BarManager Manager { get; internal set; }
        public string BarName { get; set; }
        public string Text { get; set; }
        public int DockCol { get; set; }
        public int DockRow { get; set; }
        public BarDockStyle DockStyle { get => dock; set { dock = value; Manager?.Relayout(); } }
        BarDockStyle dock = BarDockStyle.Top;
        public Size FloatSize { get; set; }
        public Point FloatLocation { get; set; }
        public BarOptions OptionsBar { get; } = new BarOptions();
        public BarItemLinkCollection ItemLinks { get; }
        public LinksInfo LinksPersistInfo { get; }
        public int BarItemHorzIndent { get; set; }
        public StandaloneBarDockControl StandaloneBarDockControl { get => standalone; set { standalone = value; Manager?.Relayout(); } }
        StandaloneBarDockControl standalone;
        public bool Visible { get => visible; set { visible = value; if (strip != null) strip.Visible = value; } }
        internal bool IsStatusBar => Manager != null && Manager.StatusBar == this;
        public DevExpress.Utils.AppearanceObject Appearance { get; } = new DevExpress.Utils.AppearanceObject();
        public BarItemLink AddItem(BarItem item) => ItemLinks.Add(item);
        public void Reset() => ItemLinks.Clear();
        void ILinksOwner.LinksChanged() { if (strip != null) BarView.Fill(strip.Items, ItemLinks, false); }

        internal ToolStrip Strip()
        {
            if (strip == null)
            {
                strip = IsStatusBar ? new StatusStrip { SizingGrip = false } : new ToolStrip { GripStyle = ToolStripGripStyle.Hidden };
                strip.Stretch = true;
                strip.Text = Text ?? BarName;
                strip.Visible = visible;
                ((ILinksOwner)this).LinksChanged();
            }
            return strip;
        }
        protected override void Dispose(bool disposing) { if (disposing) strip?.Dispose(); base.Dispose(disposing); }
    }

    public class Bars : CollectionBase
    {
        readonly BarManager manager;
        internal Bars(BarManager manager) { this.manager = manager; }
        public Bar this[int index] => (Bar)List[index];
        public Bar this[string name] { get { foreach (Bar b in List) if (b.BarName == name) return b; return null; } }
        public int Add(Bar bar) { bar.Manager = manager; int i = List.Add(bar); manager.Relayout(); return i; }
        public void AddRange(Bar[] bars) { foreach (var b in bars) Add(b); }
        public void Remove(Bar bar) => List.Remove(bar);
    }

    public class BarManagerItems : CollectionBase
    {
        readonly BarManager manager;
        internal BarManagerItems(BarManager manager) { this.manager = manager; }
        public BarItem this[int index] => (BarItem)List[index];
        public BarItem this[string name] { get { foreach (BarItem b in List) if (b.Name == name) return b; return null; } }
        public int Add(BarItem item) { if (List.Contains(item)) return List.IndexOf(item); item.manager = manager; return List.Add(item); }
        public void AddRange(BarItem[] items) { foreach (var i in items) Add(i); }
        public void Remove(BarItem item) => List.Remove(item);
        public bool Contains(BarItem item) => List.Contains(item);
    }

    public class BarDockControls : CollectionBase
    {
        readonly BarManager manager;
        internal BarDockControls(BarManager manager) { this.manager = manager; }
        public BarDockControl this[int index] => (BarDockControl)List[index];
        public int Add(BarDockControl c) { c.Manager = manager; return List.Add(c); }
        public void AddRange(BarDockControl[] cs) { foreach (var c in cs) Add(c); }
    }

    public class BarManager : Component, ISupportInitialize, DevExpress.Utils.Menu.IDXMenuManager
    {
        int init;
        Control form;
        public BarManager() { Bars = new Bars(this); Items = new BarManagerItems(this); DockControls = new BarDockControls(this); }
        public BarManager(IContainer container) : this() { container?.Add(this); }
        public Bars Bars { get; }
        public BarManagerItems Items { get; }
        public BarDockControls DockControls { get; }
        public Control Form { get => form; set { form = value; Relayout(); } }
        public object Images { get; set; }
        public object LargeImages { get; set; }
        public int MaxItemId { get; set; }
        public bool AllowCustomization { get; set; } = true;
        public bool AllowQuickCustomization { get; set; } = true;
        public bool AllowShowToolbarsPopup { get; set; } = true;
        public bool AllowMoveBarOnToolbar { get; set; } = true;
        public DevExpress.XtraBars.Docking.DockManager DockManager { get; set; }
        public Bar StatusBar { get; set; }
        public DevExpress.Utils.ToolTipController ToolTipController { get; set; }
        public DevExpress.XtraEditors.Repository.RepositoryItemCollection RepositoryItems { get; } = new DevExpress.XtraEditors.Repository.RepositoryItemCollection();
        public event ItemClickEventHandler ItemClick;
        public event ShortcutItemClickEventHandler ShortcutItemClick;
        internal void RaiseItemClick(ItemClickEventArgs e) => ItemClick?.Invoke(this, e);
        Form keyForm;
        void HookKeys()
        {
            var f = form?.FindForm() ?? form as Form;
            if (f == null || f == keyForm) return;
            bool any = false;
            foreach (BarItem i in Items) any |= i.ItemShortcut != null && i.ItemShortcut.IsExist;
            if (!any) return;
            keyForm = f; f.KeyPreview = true;
            f.KeyDown += (s, e) =>
            {
                foreach (BarItem i in Items)
                    if (i.ItemShortcut != null && i.ItemShortcut.IsExist && i.ItemShortcut.Key == e.KeyData && i.Enabled && i.Visibility != BarItemVisibility.Never)
                    {
                        var a = new ShortcutItemClickEventArgs(i, i.Links.Count > 0 ? i.Links[0] : null, i.ItemShortcut);
                        ShortcutItemClick?.Invoke(this, a);
                        if (!a.Cancel) { i.PerformClick(); e.Handled = true; }
                        return;
                    }
            };
        }
        public void BeginInit() { init++; loading++; }
        public void EndInit() { if (loading > 0) loading--; EndUpdate(); }
        public void BeginUpdate() => init++;
        public void EndUpdate() { if (--init <= 0) { init = 0; Relayout(); } }
        // between BeginInit and EndInit (a designer's InitializeComponent) the items raise no change events
        int loading;
        public bool IsLoading => loading > 0;
        public void ForceInitialize() => Relayout();


        /// <summary>
        /// Bars become tool strips on dock panels or on the form itself, and floating is not
        /// imitated: DockStyle None lands at the top like Top, a Standalone bar without a
        /// StandaloneBarDockControl goes to the top panel, and DockRow, DockCol, FloatLocation and
        /// FloatSize are not read, so a strip's place on its side comes from when it was first
        /// added to its host rather than from the row and column DevExpress uses.
        /// </summary>
        internal virtual void Relayout()
        {
            if (init > 0 || form == null) return;
            HookKeys();
            DockStyle[] sides = { DockStyle.Top, DockStyle.Bottom, DockStyle.Left, DockStyle.Right };
            int n = 0;
            foreach (BarDockControl d in DockControls)
                if (!(d is StandaloneBarDockControl)) { if (d.Dock == DockStyle.None && n < 4) d.Dock = sides[n]; n++; }
            foreach (Bar b in Bars)
            {
                var s = b.Strip();
                Control host = b.DockStyle == BarDockStyle.Standalone ? b.StandaloneBarDockControl : null;
                DockStyle side = b.DockStyle == BarDockStyle.Left ? DockStyle.Left : b.DockStyle == BarDockStyle.Right ? DockStyle.Right : b.DockStyle == BarDockStyle.Bottom || b.IsStatusBar ? DockStyle.Bottom : DockStyle.Top;
                if (host == null) foreach (BarDockControl d in DockControls) if (!(d is StandaloneBarDockControl) && d.Dock == side) { host = d; break; }
                if (host == null) host = form;
                s.Dock = host is BarDockControl ? (side == DockStyle.Left || side == DockStyle.Right ? DockStyle.Fill : DockStyle.Top) : side;
                if (side == DockStyle.Left || side == DockStyle.Right) s.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow;
                if (s.Parent != host) { host.Controls.Add(s); s.BringToFront(); }
            }
            foreach (BarDockControl d in DockControls) d.Fit();
        }
        protected override void Dispose(bool disposing) { if (disposing) foreach (Bar b in Bars) b.Dispose(); base.Dispose(disposing); }
    }

    public class BarDockControl : Panel
    {
        public BarDockControl() { }
        public BarManager Manager { get; set; }
        public BarDockStyle DockStyle { get; set; }
        protected override void OnControlAdded(ControlEventArgs e) { base.OnControlAdded(e); e.Control.SizeChanged += (s, a) => Fit(); e.Control.VisibleChanged += (s, a) => Fit(); }
        internal void Fit()
        {
            int h = 0, w = 0;
            foreach (Control c in Controls) if (c.Visible || !IsHandleCreated) { h += c.PreferredSize.Height; w = Math.Max(w, c.PreferredSize.Width); }
            if (Dock == System.Windows.Forms.DockStyle.Left || Dock == System.Windows.Forms.DockStyle.Right) Width = Controls.Count == 0 ? 0 : w; else if (!AutoSizeStandalone) Height = h;
        }
        internal virtual bool AutoSizeStandalone => false;
    }

    public class StandaloneBarDockControl : BarDockControl
    {
        internal override bool AutoSizeStandalone => Dock == System.Windows.Forms.DockStyle.Fill;
    }

    public class BarShortcut
    {
        public BarShortcut() { }
        public BarShortcut(Keys key) { Key = key; }
        public Keys Key { get; }
        public static BarShortcut Empty => new BarShortcut();
        internal bool IsExist => Key != Keys.None;
        public override string ToString() => Key == Keys.None ? "" : Key.ToString();
    }
}
