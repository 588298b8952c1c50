// Stand-in for DevExpress's WinForms library: NavBarControl with groups and item links, raising LinkClicked.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.XtraNavBar
{
    public enum NavBarViewKind { Default, ExplorerBar, SideBar, NavigationPane }
    public enum NavBarGroupStyle { Default, LargeIconsText, SmallIconsText, LargeIconsList, SmallIconsList, ControlContainer }
    public enum LinkSelectionModeType { None, OneInGroup, OneInGroupAndAllowAutoSelect, OneInControl }
    public enum ExpandElementMode { Default, Single, Multiple }
    public enum SkinExplorerBarViewScrollStyle { Default, Button, ScrollBar }
    public enum NavBarHitTest { None, GroupCaption, GroupCaptionButton, Link, LinkImage, LinkCaption, GroupClient, ContentButton, UpButton, DownButton }

    public class NavElementImageOptions
    {
        public Image LargeImage { get; set; }
        public int LargeImageIndex { get; set; } = -1;
    }

    public class NavElement : Component
    {
        string caption = "";
        public string Caption { get => caption; set { caption = value ?? ""; NavBar?.Rebuild(); } }
        public string Name { get; set; }
        public object Tag { get; set; }
        public string Hint { get; set; }
        public bool Visible { get => visible; set { visible = value; NavBar?.Rebuild(); } }
        bool visible = true;
        public NavElementImageOptions ImageOptions { get; } = new NavElementImageOptions();
        public Image LargeImage { get => ImageOptions.LargeImage; set => ImageOptions.LargeImage = value; }
        public int LargeImageIndex { get => ImageOptions.LargeImageIndex; set => ImageOptions.LargeImageIndex = value; }
        /// <summary>
        /// Appearance is kept but never applied to the Labels that Rebuild creates, unlike the
        /// library, which paints captions and links with it.
        /// </summary>
        public DevExpress.Utils.AppearanceObject Appearance { get; } = new DevExpress.Utils.AppearanceObject();
        public NavBarControl NavBar { get; internal set; }
        public override string ToString() => Caption;
    }

    public class NavBarLinkEventArgs : EventArgs
    {
        public NavBarLinkEventArgs(NavBarItemLink link) { Link = link; }
        public NavBarItemLink Link { get; }
    }
    public delegate void NavBarLinkEventHandler(object sender, NavBarLinkEventArgs e);

    public class NavBarItem : NavElement
    {
        public NavBarItem() { }
        public NavBarItem(string caption) { Caption = caption; }
        public bool Enabled { get => enabled; set { enabled = value; NavBar?.Rebuild(); } }
        bool enabled = true;
        public NavBarItemLinkCollection Links { get; } = new NavBarItemLinkCollection(null);
        public event NavBarLinkEventHandler LinkClicked;
        internal void RaiseClicked(NavBarItemLink l) => LinkClicked?.Invoke(NavBar, new NavBarLinkEventArgs(l));
    }

    public class NavBarItemLink
    {
        public NavBarItemLink(NavBarItem item) { Item = item; }
        public NavBarItem Item { get; }
        public NavBarGroup Group { get; internal set; }
        public NavBarControl NavBar => Item?.NavBar ?? Group?.NavBar;
        public string Caption => Item.Caption;
        public string ItemName => Item.Name;
        public static implicit operator NavBarItemLink(NavBarItem item) => item == null ? null : new NavBarItemLink(item);
        public bool Visible { get => Item.Visible; }
        public bool Enabled => Item.Enabled;
        public void PerformClick() => NavBar?.OnLinkClicked(this);
        public override string ToString() => Caption;
    }

    public class NavBarItemLinkCollection : IEnumerable
    {
        readonly List<NavBarItemLink> list = new List<NavBarItemLink>();
        readonly NavBarGroup group;
        internal NavBarItemLinkCollection(NavBarGroup group) { this.group = group; }
        public int Count => list.Count;
        public NavBarItemLink this[int index] => list[index];
        public IEnumerator GetEnumerator() => list.GetEnumerator();
        public NavBarItemLink Add(NavBarItem item) => Add(new NavBarItemLink(item));
        public NavBarItemLink Add(NavBarItemLink link)
        {
            link.Group = group; list.Add(link);
            if (group != null) { link.Item.Links.list.Add(link); group.NavBar?.Items.Add(link.Item); group.NavBar?.Rebuild(); }
            return link;
        }
        public void AddRange(NavBarItemLink[] links) { foreach (var l in links) Add(l); }
        public void Remove(NavBarItemLink link) { list.Remove(link); group?.NavBar?.Rebuild(); }
        public void RemoveAt(int index) => Remove(list[index]);
        public void Clear() { list.Clear(); group?.NavBar?.Rebuild(); }
        public int IndexOf(NavBarItemLink link) => list.IndexOf(link);
    }

    public class NavBarGroup : NavElement
    {
        bool expanded;
        public NavBarGroup() { ItemLinks = new NavBarItemLinkCollection(this); }
        public NavBarGroup(string caption) : this() { Caption = caption; }
        public NavBarItemLinkCollection ItemLinks { get; }
        public bool Expanded { get => expanded; set { expanded = value; NavBar?.Rebuild(); } }
        public NavBarGroupStyle GroupStyle { get; set; }
        public NavBarItemLink SelectedLink { get; set; }
        public NavBarItemLink AddItem() { var i = new NavBarItem(); NavBar?.Items.Add(i); return ItemLinks.Add(i); }
    }

    public class NavBarGroupCollection : CollectionBase
    {
        readonly NavBarControl nav;
        internal NavBarGroupCollection(NavBarControl nav) { this.nav = nav; }
        public NavBarGroup this[int i] => (NavBarGroup)List[i];
        public NavBarGroup this[string caption] { get { foreach (NavBarGroup g in List) if (g.Caption == caption) return g; return null; } }
        public int Add(NavBarGroup g) { g.NavBar = nav; foreach (NavBarItemLink l in g.ItemLinks) nav.Items.Add(l.Item); int i = List.Add(g); nav.Rebuild(); return i; }
        public NavBarGroup Add() { var g = new NavBarGroup(); Add(g); return g; }
        public void AddRange(NavBarGroup[] groups) { foreach (var g in groups) Add(g); }
        public void Remove(NavBarGroup g) { List.Remove(g); nav.Rebuild(); }
        public int IndexOf(NavBarGroup g) => List.IndexOf(g);
    }

    public class NavItemCollection : CollectionBase
    {
        readonly NavBarControl nav;
        internal NavItemCollection(NavBarControl nav) { this.nav = nav; }
        public NavBarItem this[int i] => (NavBarItem)List[i];
        public NavBarItem this[string name] { get { foreach (NavBarItem g in List) if (g.Name == name) return g; return null; } }
        public int Add(NavBarItem item) { item.NavBar = nav; return List.Contains(item) ? List.IndexOf(item) : List.Add(item); }
        public NavBarItem Add() { var i = new NavBarItem(); Add(i); return i; }
        public void AddRange(NavBarItem[] items) { foreach (var i in items) Add(i); }
        public void Remove(NavBarItem item) => List.Remove(item);
    }

    public class NavBarHitInfo
    {
        public NavBarHitInfo(NavBarControl nav) { NavBar = nav; }
        public NavBarControl NavBar { get; }
        public NavBarHitTest HitTest { get; internal set; }
        public NavBarItemLink Link { get; internal set; }
        public NavBarGroup Group { get; internal set; }
        public Point HitPoint { get; internal set; }
        public bool InLink => Link != null;
    }

    public class OptionsNavPane
    {
        public int ExpandedWidth { get; set; }
    }

    /// <summary>
    /// This stub builds the bar from docked Label child controls, one per visible group caption and
    /// link, and rebuilds them on every change, while the library's NavBarControl draws its groups
    /// and links itself.
    /// </summary>
    public class NavBarControl : Panel, ISupportInitialize
    {
        int init; NavBarGroup active; NavBarViewKind kind;
        readonly ToolTip tip = new ToolTip();
        public NavBarControl() { Groups = new NavBarGroupCollection(this); Items = new NavItemCollection(this); AutoScroll = true; BackColor = SystemColors.Window; }
        public NavBarGroupCollection Groups { get; }
        public NavItemCollection Items { get; }
        public bool ExpandGroups { get; set; } = true;
        public ExpandElementMode ExpandElementMode { get; set; }
        public NavBarGroup ActiveGroup { get => active ?? (Groups.Count > 0 ? Groups[0] : null); set { active = value; if (value != null) value.Expanded = true; Rebuild(); } }
        public NavBarItemLink SelectedLink { get => selected; set { selected = value; if (value?.Group != null) value.Group.SelectedLink = value; Rebuild(); } }
        NavBarItemLink selected;
        /// <summary>
        /// View and PaintStyleName are only stored in this stub and the layout follows
        /// PaintStyleKind alone, while the library picks its view from them.
        /// </summary>
        public DevExpress.XtraNavBar.ViewInfo.BaseViewInfoRegistrator View { get; set; }
        public NavBarViewKind PaintStyleKind { get => kind; set { kind = value; Rebuild(); } }
        public string PaintStyleName { get; set; }
        public OptionsNavPane OptionsNavPane { get; } = new OptionsNavPane();
        public bool HideGroupCaptions { get => hideCaptions; set { hideCaptions = value; Rebuild(); } }
        bool hideCaptions;
        public string ContentButtonHint { get; set; }
        public bool NavigationPaneOverflowPanelUseSmallImages { get; set; }
        public new DevExpress.XtraEditors.Controls.BorderStyles BorderStyle { get; set; }
        public SkinExplorerBarViewScrollStyle SkinExplorerBarViewScrollStyle { get; set; }
        public bool ExplorerBarStretchLastGroup { get; set; }
        public bool ExplorerBarShowGroupButtons { get; set; } = true;
        /// <summary>
        /// LinkSelectionMode only gates selection here: any value but None sets one control-wide
        /// selected link, and Rebuild highlights only that link, so the OneInGroup modes do not
        /// keep a selected link in each group as the library does.
        /// </summary>
        public LinkSelectionModeType LinkSelectionMode { get; set; }
        public object LargeImages { get; set; }
        public event NavBarLinkEventHandler LinkClicked;
        public void BeginInit() => init++;
        public void EndInit() { if (--init <= 0) { init = 0; Rebuild(); } }
        public void BeginUpdate() => init++;
        public void EndUpdate() => EndInit();

        internal void OnLinkClicked(NavBarItemLink l)
        {
            if (l == null || !l.Item.Enabled) return;
            // Selecting here does not call Rebuild, so the highlight moves only at the next
            // rebuild, whereas the library repaints the new selection at once.
            if (LinkSelectionMode != LinkSelectionModeType.None) { selected = l; if (l.Group != null) l.Group.SelectedLink = l; }
            l.Item.RaiseClicked(l);
            LinkClicked?.Invoke(this, new NavBarLinkEventArgs(l));
        }

        /// <summary>
        /// Hit testing looks only at the child control under the point, so it reports LinkImage,
        /// LinkCaption, GroupCaption or None, and the library's other hit kinds, such as
        /// GroupClient or the scroll buttons, never come back from this stub.
        /// </summary>
        public NavBarHitInfo CalcHitInfo(Point p)
        {
            var h = new NavBarHitInfo(this) { HitPoint = p };
            Control c = GetChildAtPoint(p);
            if (c?.Tag is NavBarItemLink l) { h.Link = l; h.Group = l.Group; var q = c.PointToClient(PointToScreen(p)); h.HitTest = c is Label lb && lb.Image != null && q.X < lb.Image.Width + 4 ? NavBarHitTest.LinkImage : NavBarHitTest.LinkCaption; }
            else if (c?.Tag is NavBarGroup g) { h.Group = g; h.HitTest = NavBarHitTest.GroupCaption; }
            return h;
        }

        Image Img(NavElement e) => e.LargeImage ?? DevExpress.XtraBars.BarView.Image(LargeImages, e.LargeImageIndex);

        internal void Rebuild()
        {
            if (init > 0 || IsDisposed) return;
            SuspendLayout();
            var old = new Control[Controls.Count];
            Controls.CopyTo(old, 0);
            Controls.Clear();
            foreach (var o in old) o.Dispose();
            bool single = kind == NavBarViewKind.NavigationPane || kind == NavBarViewKind.SideBar;
            var rows = new List<Control>();
            foreach (NavBarGroup g in Groups)
            {
                if (!g.Visible) continue;
                var grp = g;
                if (!hideCaptions)
                {
                    var head = new Label { Text = g.Caption, Tag = g, Dock = DockStyle.Top, Height = 24, TextAlign = ContentAlignment.MiddleLeft, BackColor = SystemColors.ControlLight, Font = new Font(Font, FontStyle.Bold), Image = Img(g), ImageAlign = ContentAlignment.MiddleLeft };
                    head.Padding = new Padding(head.Image != null ? head.Image.Width + 4 : 4, 0, 0, 0);
                    head.Click += (s, e) =>
                    {
                        if (single) ActiveGroup = grp;
                        else grp.Expanded = !grp.Expanded;
                    };
                    rows.Add(head);
                }
                bool open = hideCaptions || (single ? g == ActiveGroup : g.Expanded);
                if (!open) continue;
                bool large = g.GroupStyle == NavBarGroupStyle.LargeIconsText || g.GroupStyle == NavBarGroupStyle.LargeIconsList;
                foreach (NavBarItemLink l in g.ItemLinks)
                {
                    if (!l.Item.Visible) continue;
                    var link = l;
                    var img = Img(l.Item);
                    var lab = new Label { Text = l.Caption, Tag = l, Dock = DockStyle.Top, Enabled = l.Item.Enabled, Cursor = Cursors.Hand, ForeColor = SystemColors.HotTrack, Image = img, AutoSize = false };
                    if (large && img != null) { lab.Height = img.Height + 22; lab.ImageAlign = ContentAlignment.TopCenter; lab.TextAlign = ContentAlignment.BottomCenter; }
                    else { lab.Height = Math.Max(22, (img?.Height ?? 0) + 4); lab.ImageAlign = ContentAlignment.MiddleLeft; lab.TextAlign = ContentAlignment.MiddleLeft; lab.Padding = new Padding(img != null ? img.Width + 8 : 12, 0, 0, 0); }
                    if (l == selected) lab.BackColor = SystemColors.Highlight;
                    if (!string.IsNullOrEmpty(l.Item.Hint)) tip.SetToolTip(lab, l.Item.Hint);
                    lab.Click += (s, e) => OnLinkClicked(link);
                    lab.MouseDown += (s, e) => OnMouseDown(new MouseEventArgs(e.Button, e.Clicks, e.X + lab.Left, e.Y + lab.Top, e.Delta));
                    lab.MouseMove += (s, e) => OnMouseMove(new MouseEventArgs(e.Button, e.Clicks, e.X + lab.Left, e.Y + lab.Top, e.Delta));
                    rows.Add(lab);
                }
            }
            for (int i = rows.Count - 1; i >= 0; i--) Controls.Add(rows[i]);
            ResumeLayout(true);
        }
        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); Rebuild(); }
    }
}

namespace DevExpress.XtraNavBar.ViewInfo
{
    public class BaseViewInfoRegistrator { public virtual string ViewName => GetType().Name; }
    public class Office3ViewInfoRegistrator : BaseViewInfoRegistrator { }
}
