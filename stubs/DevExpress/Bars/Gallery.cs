// Stand-in for DevExpress's WinForms library: GalleryControl (image items in captioned groups, checkable, with hit-testing).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.Utils.Drawing;
using DevExpress.XtraBars.Ribbon.Drawing;
using DevExpress.XtraBars.Ribbon.Gallery;
using DevExpress.XtraBars.Ribbon.ViewInfo;

namespace DevExpress.XtraBars.Ribbon.Gallery
{
    public enum ItemCheckMode { None, SingleCheck, SingleRadio, Multiple, SingleCheckInGroup, SingleRadioInGroup, MultipleInGroup }
    public enum ShowScrollBar { Auto, Show, Hide }
    public enum GalleryScrollMode { Default, Standard, Smooth }
}

namespace DevExpress.XtraBars.Ribbon
{
    public enum GalleryItemGroupCaptionAlignment { Left, Center, Right, Stretch }

    public class GalleryItem
    {
        bool check; Image image;
        public GalleryItem() { }
        public GalleryItem(Image image, string caption, string description) { Image = image; Caption = caption; Description = description; }
        // a new picture is laid out (its size may differ: a turned page) and drawn at once
        public Image Image { get => image; set { if (image == value) return; image = value; GalleryGroup?.Gallery?.Invalidate(); } }
        public string Caption { get; set; } = "";
        public string Description { get; set; }
        /// <summary>
        /// The hint is only stored in this stub and no tooltip appears over the item, unlike
        /// DevExpress, which shows the hint when the pointer rests on the item.
        /// </summary>
        public string Hint { get; set; }
        public object Tag { get; set; }
        public object Value { get; set; }
        public bool Visible { get; set; } = true;
        /// <summary>
        /// Enabled is stored but never checked in this stub, so a disabled item can still be
        /// checked, clicked and double-clicked, unlike DevExpress, where a disabled item does not
        /// respond.
        /// </summary>
        public bool Enabled { get; set; } = true;
        public bool Checked { get => check; set { if (check == value) return; check = value; GalleryGroup?.Gallery?.Repaint(); } }
        public GalleryItemGroup GalleryGroup { get; internal set; }
        public BaseGallery Gallery => GalleryGroup?.Gallery;
        public override string ToString() => Caption;
    }

    public class GalleryItemCollection : CollectionBase
    {
        readonly GalleryItemGroup group;
        internal GalleryItemCollection(GalleryItemGroup g) { group = g; }
        public GalleryItem this[int i] => (GalleryItem)List[i];
        public int Add(GalleryItem item) { item.GalleryGroup = group; int i = List.Add(item); group.Gallery?.Invalidate(); return i; }
        public void AddRange(GalleryItem[] items) { foreach (var i in items) Add(i); }
        public void Insert(int index, GalleryItem item) { item.GalleryGroup = group; List.Insert(index, item); group.Gallery?.Invalidate(); }
        public void Remove(GalleryItem item) { List.Remove(item); group.Gallery?.Invalidate(); }
        public int IndexOf(GalleryItem item) => List.IndexOf(item);
        public bool Contains(GalleryItem item) => List.Contains(item);
        protected override void OnClearComplete() => group.Gallery?.Invalidate();
    }

    public class GalleryItemGroup
    {
        string caption = "";
        public GalleryItemGroup() { Items = new GalleryItemCollection(this); }
        // a new caption (a renamed document) is drawn at once
        public string Caption { get => caption; set { if (caption == value) return; caption = value; Gallery?.Repaint(); } }
        public GalleryItemGroupCaptionAlignment CaptionAlignment { get; set; }
        public object Tag { get; set; }
        public bool Visible { get; set; } = true;
        public GalleryItemCollection Items { get; }
        public BaseGallery Gallery { get; internal set; }
        public List<GalleryItem> GetCheckedItems() { var l = new List<GalleryItem>(); foreach (GalleryItem i in Items) if (i.Checked) l.Add(i); return l; }
        public override string ToString() => Caption;
    }

    public class GalleryItemGroupCollection : CollectionBase
    {
        readonly BaseGallery gallery;
        internal GalleryItemGroupCollection(BaseGallery g) { gallery = g; }
        public GalleryItemGroup this[int i] => (GalleryItemGroup)List[i];
        public int Add(GalleryItemGroup g) { g.Gallery = gallery; int i = List.Add(g); gallery.Invalidate(); return i; }
        public void AddRange(GalleryItemGroup[] groups) { foreach (var g in groups) Add(g); }
        public void Insert(int index, GalleryItemGroup g) { g.Gallery = gallery; List.Insert(index, g); gallery.Invalidate(); }
        public void Remove(GalleryItemGroup g) { List.Remove(g); gallery.Invalidate(); }
        public int IndexOf(GalleryItemGroup g) => List.IndexOf(g);
        public bool Contains(GalleryItemGroup g) => List.Contains(g);
        protected override void OnClearComplete() => gallery.Invalidate();
    }

    public class GalleryItemClickEventArgs : EventArgs
    {
        public GalleryItemClickEventArgs(BaseGallery gallery, GalleryItem item) { Gallery = gallery; Item = item; }
        public BaseGallery Gallery { get; }
        public GalleryItem Item { get; }
    }
    public delegate void GalleryItemClickEventHandler(object sender, GalleryItemClickEventArgs e);
    public class GallerySelectionEventArgs : EventArgs
    {
        public GallerySelectionEventArgs(List<GalleryItem> selection) { Selection = selection; }
        public List<GalleryItem> Selection { get; }
    }
    public delegate void GallerySelectionEventHandler(object sender, GallerySelectionEventArgs e);

    public class GalleryAppearance
    {
        public AppearanceObject GroupCaption { get; } = new AppearanceObject();
        public BarItemAppearance ItemCaptionAppearance { get; } = new BarItemAppearance();
    }

    public class BaseGallery
    {
        int update;
        public BaseGallery() { Groups = new GalleryItemGroupCollection(this); }
        public GalleryItemGroupCollection Groups { get; }
        public GalleryAppearance Appearance { get; } = new GalleryAppearance();
        public Size ImageSize { get => size; set { size = value; Invalidate(); } }
        Size size = new Size(32, 32);
        /// <summary>
        /// HoverImageSize is ignored in this stub and nothing grows under the pointer, unlike
        /// DevExpress, which shows an enlarged image of the hovered item.
        /// </summary>
        public Size HoverImageSize { get; set; }
        public ItemCheckMode ItemCheckMode { get; set; }
        public ImageLayoutMode ItemImageLayout { get; set; }
        /// <summary>
        /// ShowScrollBar, ScrollMode and ScrollSpeed have no effect in this stub: the client
        /// panel's WinForms AutoScroll always decides the scroll bar, and scrolling is never
        /// smooth.
        /// </summary>
        public ShowScrollBar ShowScrollBar { get; set; }
        public GalleryScrollMode ScrollMode { get; set; }
        public float ScrollSpeed { get; set; }
        public bool ShowItemText { get; set; }
        public bool AllowFilter { get; set; } = true;
        public bool AllowMarqueeSelection { get; set; }
        public bool ClearSelectionOnClickEmptySpace { get; set; }
        public int DistanceBetweenItems { get; set; } = 2;
        public bool DrawImageBackground { get; set; } = true;
        public bool UseMaxImageSize { get; set; }
        public event GalleryItemClickEventHandler ItemClick;
        public event GalleryItemClickEventHandler ItemDoubleClick;
        public event GallerySelectionEventHandler MarqueeSelectionCompleted;
        internal void RaiseClick(GalleryItem i) => ItemClick?.Invoke(this, new GalleryItemClickEventArgs(this, i));
        internal void RaiseDoubleClick(GalleryItem i) => ItemDoubleClick?.Invoke(this, new GalleryItemClickEventArgs(this, i));
        internal void RaiseMarquee(List<GalleryItem> l) => MarqueeSelectionCompleted?.Invoke(this, new GallerySelectionEventArgs(l));
        public List<GalleryItem> GetAllItems() { var l = new List<GalleryItem>(); foreach (GalleryItemGroup g in Groups) foreach (GalleryItem i in g.Items) l.Add(i); return l; }
        public List<GalleryItem> GetCheckedItems() => GetAllItems().FindAll(i => i.Checked);
        public void BeginUpdate() => update++;
        public void EndUpdate() { if (--update <= 0) { update = 0; Invalidate(); } }
        internal bool Updating => update > 0;
        public virtual void Invalidate() { }
        internal virtual void Repaint() { }
    }

    public class StandaloneGallery : BaseGallery
    {
        public virtual void MakeVisible(GalleryItem item) { }
        /// <summary>
        /// The animated flag is ignored in this stub and the view jumps at once, unlike DevExpress,
        /// which can scroll there smoothly.
        /// </summary>
        public void ScrollTo(GalleryItem item, bool animated) => MakeVisible(item);
        public void ScrollTo(GalleryItemGroup group, bool animated) { if (group != null && group.Items.Count > 0) MakeVisible(group.Items[0]); }
    }

    public class GalleryControlGallery : StandaloneGallery
    {
        public GalleryControlGallery(GalleryControl control) { GalleryControl = control; }
        public GalleryControl GalleryControl { get; }
        protected internal GalleryControlGalleryViewInfo ViewInfo { get; } = new GalleryControlGalleryViewInfo();
        protected internal virtual GalleryControlItemGroupPainter CreateItemGroupPainter() => new GalleryControlItemGroupPainter();
        public override void Invalidate() { if (!Updating) GalleryControl?.LayoutGallery(); }
        internal override void Repaint() => GalleryControl?.Client?.Invalidate();
        public override void MakeVisible(GalleryItem item) => GalleryControl?.MakeVisible(item);
    }

    public class RibbonHitInfo
    {
        public Point HitPoint { get; internal set; }
        public BaseGallery Gallery { get; internal set; }
        public GalleryItem GalleryItem { get; internal set; }
        public GalleryItemGroup GalleryItemGroup { get; internal set; }
        public bool InGalleryItem => GalleryItem != null;
        public bool InGalleryGroup => GalleryItemGroup != null;
    }

    public class GalleryControlClient : Panel
    {
        GalleryControl owner;
        public GalleryControlClient() { DoubleBuffered = true; Dock = DockStyle.Fill; AutoScroll = true; }
        public GalleryControl GalleryControl { get => owner; set { owner = value; owner?.SetClient(this); } }
        public GalleryControlGallery Gallery => owner?.Gallery;
        protected override void OnPaint(PaintEventArgs e)
        {
            if (owner != null)
            {
                var vi = owner.Gallery.ViewInfo;
                var painter = owner.Painter;
                var state = e.Graphics.Save();
                e.Graphics.TranslateTransform(-Left, -Top);
                using (var cache = new GraphicsCache(e.Graphics))
                    foreach (var g in vi.Groups) painter.Draw(cache, g, new ImageGalleryInfoArgs(cache, vi));
                e.Graphics.Restore(state);
            }
            base.OnPaint(e);
        }
        protected override void OnScroll(ScrollEventArgs se) { base.OnScroll(se); owner?.LayoutGallery(); }
        protected override void OnMouseWheel(MouseEventArgs e) { base.OnMouseWheel(e); owner?.LayoutGallery(); }
        protected override void OnResize(EventArgs e) { base.OnResize(e); owner?.LayoutGallery(); }
    }

    public class GalleryControl : Control, ISupportInitialize
    {
        GalleryControlClient client; GalleryControlItemGroupPainter painter; Point down; bool marquee; GalleryItem downItem;
        public GalleryControl() { Gallery = CreateGallery(); Size = new Size(200, 200); }
        protected virtual GalleryControlGallery CreateGallery() => new GalleryControlGallery(this);
        public GalleryControlGallery Gallery { get; }
        public int DesignGalleryGroupIndex { get; set; }
        public int DesignGalleryItemIndex { get; set; }
        public GalleryControlClient Client => client;
        internal GalleryControlItemGroupPainter Painter => painter ?? (painter = Gallery.CreateItemGroupPainter());
        public void BeginInit() { }
        public void EndInit() => LayoutGallery();
        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); if (client == null) new GalleryControlClient().GalleryControl = this; }
        internal void SetClient(GalleryControlClient c)
        {
            if (client == c) return;
            client = c;
            if (c.Parent != this) Controls.Add(c);
            c.AllowDrop = AllowDrop;
            // a click on the gallery takes the keyboard focus (its items are then moved through with the keys)
            c.MouseDown += (s, e) => { if (CanFocus) Focus(); var p = ToOwner(e); down = p.Location; var h = CalcHitInfo(p.Location); marquee = Gallery.AllowMarqueeSelection && !h.InGalleryItem; downItem = null; if (e.Button == MouseButtons.Left && h.InGalleryItem && !h.GalleryItem.Checked) { downItem = h.GalleryItem; Select(downItem); } OnMouseDown(p); };
            c.MouseMove += (s, e) => OnMouseMove(ToOwner(e));
            c.MouseUp += (s, e) => { var p = ToOwner(e); ClientMouseUp(p); OnMouseUp(p); };
            c.MouseDoubleClick += (s, e) => { var h = CalcHitInfo(ToOwner(e).Location); if (h.InGalleryItem) Gallery.RaiseDoubleClick(h.GalleryItem); OnDoubleClick(e); };
            c.DragEnter += (s, e) => OnDragEnter(e);
            c.DragOver += (s, e) => OnDragOver(e);
            c.DragDrop += (s, e) => OnDragDrop(e);
            c.DragLeave += (s, e) => OnDragLeave(e);
            c.GiveFeedback += (s, e) => OnGiveFeedback(e);
            LayoutGallery();
        }
        MouseEventArgs ToOwner(MouseEventArgs e) => new MouseEventArgs(e.Button, e.Clicks, e.X + client.Left, e.Y + client.Top, e.Delta);
        public override bool AllowDrop { get => base.AllowDrop; set { base.AllowDrop = value; if (client != null) client.AllowDrop = value; } }
        protected override void OnControlAdded(ControlEventArgs e) { base.OnControlAdded(e); if (e.Control is GalleryControlClient c && c.GalleryControl != this) c.GalleryControl = this; }

        void ClientMouseUp(MouseEventArgs e)
        {
            if (e.Button != MouseButtons.Left) return;
            var h = CalcHitInfo(e.Location);
            if (marquee && Math.Abs(e.X - down.X) + Math.Abs(e.Y - down.Y) > 4)
            {
                var r = Rectangle.FromLTRB(Math.Min(e.X, down.X), Math.Min(e.Y, down.Y), Math.Max(e.X, down.X), Math.Max(e.Y, down.Y));
                var sel = new List<GalleryItem>();
                foreach (var g in Gallery.ViewInfo.Groups) foreach (var i in g.Items) { bool hit = r.IntersectsWith(i.Bounds); if (hit) sel.Add(i.Item); if (ModifierKeys != Keys.Control) i.Item.Checked = hit; else if (hit) i.Item.Checked = true; }
                Gallery.RaiseMarquee(sel);
            }
            else if (h.InGalleryItem)
            {
                if (h.GalleryItem != downItem) Select(h.GalleryItem);
                Gallery.RaiseClick(h.GalleryItem);
            }
            else if (Gallery.ClearSelectionOnClickEmptySpace) foreach (var i in Gallery.GetAllItems()) i.Checked = false;
            marquee = false;
            client.Invalidate();
        }

        void Select(GalleryItem item)
        {
            switch (Gallery.ItemCheckMode)
            {
                case ItemCheckMode.None: break;
                case ItemCheckMode.Multiple:
                // The InGroup modes act on the whole gallery in this stub, so items in other
                // groups are unchecked too, unlike DevExpress, where these modes limit checking to
                // the clicked item's own group.
                case ItemCheckMode.MultipleInGroup:
                    if (ModifierKeys == Keys.Control) item.Checked = !item.Checked;
                    else { foreach (var i in Gallery.GetAllItems()) i.Checked = i == item; }
                    break;
                case ItemCheckMode.SingleRadio:
                // SingleRadioInGroup likewise leaves one checked item in the whole gallery here,
                // not one per group as in DevExpress.
                case ItemCheckMode.SingleRadioInGroup:
                    foreach (var i in Gallery.GetAllItems()) i.Checked = i == item; break;
                default:
                    bool c = !item.Checked; foreach (var i in Gallery.GetAllItems()) i.Checked = false; item.Checked = c; break;
            }
        }

        public RibbonHitInfo CalcHitInfo(Point p)
        {
            var h = new RibbonHitInfo { HitPoint = p };
            foreach (var g in Gallery.ViewInfo.Groups)
            {
                if (!g.Bounds.Contains(p)) continue;
                h.Gallery = Gallery; h.GalleryItemGroup = g.Group;
                foreach (var i in g.Items) if (i.Bounds.Contains(p)) h.GalleryItem = i.Item;
            }
            return h;
        }

        internal void MakeVisible(GalleryItem item)
        {
            if (client == null) return;
            foreach (var g in Gallery.ViewInfo.Groups)
                foreach (var i in g.Items)
                    if (i.Item == item)
                    {
                        var r = i.Bounds; r.Offset(-client.Left, -client.Top);
                        if (r.Top < 0 || r.Bottom > client.ClientSize.Height) { client.AutoScrollPosition = new Point(0, r.Top - client.AutoScrollPosition.Y); LayoutGallery(); }
                        return;
                    }
        }

        internal void LayoutGallery()
        {
            var vi = Gallery.ViewInfo;
            vi.Groups.Clear();
            if (client == null) return;
            int width = Math.Max(1, client.ClientSize.Width), pad = Math.Max(2, Gallery.DistanceBetweenItems), gap = 4;
            var img = Gallery.ImageSize;
            int captionH = Gallery.ShowItemText ? Font.Height + 2 : 0, groupH = Font.Height + 6;
            int cellW = img.Width + 2 * pad, cellH = img.Height + 2 * pad + captionH;
            int cols = Math.Max(1, width / cellW);
            var off = client.AutoScrollPosition;
            int y = 0;
            foreach (GalleryItemGroup g in Gallery.Groups)
            {
                if (!g.Visible) continue;
                var gv = new GalleryItemGroupViewInfo(Gallery, g);
                int top = y;
                { gv.CaptionBounds = new Rectangle(client.Left + off.X, client.Top + off.Y + y, width, groupH); y += groupH; }
                int n = 0;
                foreach (GalleryItem it in g.Items)
                {
                    if (!it.Visible) continue;
                    var b = new Rectangle(client.Left + off.X + (n % cols) * cellW + gap, client.Top + off.Y + y + (n / cols) * cellH, cellW, cellH);
                    var iv = new GalleryItemViewInfo(it) { Bounds = b };
                    iv.ImageClientBounds = new Rectangle(b.X + pad, b.Y + pad, img.Width, img.Height);
                    var isz = it.Image?.Size ?? img;
                    float k = Math.Min(1f, Math.Min(img.Width / (float)Math.Max(1, isz.Width), img.Height / (float)Math.Max(1, isz.Height)));
                    // Only ZoomInside and UseMaxImageSize let a small image grow to the cell.
                    // Every other ImageLayoutMode gets the same shrink-only, centered fit in this
                    // stub, unlike DevExpress, where Stretch fills the image box.
                    if (Gallery.ItemImageLayout == ImageLayoutMode.ZoomInside || Gallery.UseMaxImageSize) k = Math.Min(img.Width / (float)Math.Max(1, isz.Width), img.Height / (float)Math.Max(1, isz.Height));
                    var sz = new Size((int)(isz.Width * k), (int)(isz.Height * k));
                    iv.ImageContentBounds = new Rectangle(iv.ImageClientBounds.X + (img.Width - sz.Width) / 2, iv.ImageClientBounds.Y + (img.Height - sz.Height) / 2, sz.Width, sz.Height);
                    iv.CaptionBounds = new Rectangle(b.X, iv.ImageClientBounds.Bottom + pad, b.Width, captionH);
                    gv.Items.Add(iv);
                    n++;
                }
                y += ((n + cols - 1) / cols) * cellH + gap;
                gv.Bounds = new Rectangle(client.Left + off.X, client.Top + off.Y + top, width, y - top);
                vi.Groups.Add(gv);
            }
            client.AutoScrollMinSize = new Size(0, y);
            client.Invalidate();
        }
    }
}

namespace DevExpress.XtraBars.Ribbon.ViewInfo
{
    public class GalleryItemViewInfo
    {
        public GalleryItemViewInfo(GalleryItem item) { Item = item; }
        public GalleryItem Item { get; }
        public Rectangle Bounds { get; set; }
        public Rectangle ImageClientBounds { get; set; }
        public Rectangle ImageContentBounds { get; set; }
        public Rectangle CaptionBounds { get; set; }
    }
    public class GalleryItemGroupViewInfo
    {
        public GalleryItemGroupViewInfo(BaseGallery gallery, GalleryItemGroup group) { Gallery = gallery; Group = group; }
        public BaseGallery Gallery { get; }
        public GalleryItemGroup Group { get; }
        public Rectangle Bounds { get; set; }
        public Rectangle CaptionBounds { get; set; }
        public List<GalleryItemViewInfo> Items { get; } = new List<GalleryItemViewInfo>();
    }
    public class GalleryControlGalleryViewInfo
    {
        public List<GalleryItemGroupViewInfo> Groups { get; } = new List<GalleryItemGroupViewInfo>();
    }
}

namespace DevExpress.XtraBars.Ribbon.Drawing
{
    public class ImageGalleryInfoArgs
    {
        public ImageGalleryInfoArgs(GraphicsCache cache, GalleryControlGalleryViewInfo viewInfo) { Cache = cache; ViewInfo = viewInfo; }
        public GraphicsCache Cache { get; }
        public GalleryControlGalleryViewInfo ViewInfo { get; }
    }
    public class GalleryItemInfoArgs
    {
        public GalleryItemInfoArgs(GalleryItemViewInfo itemInfo) { ItemInfo = itemInfo; State = itemInfo.Item.Checked ? ObjectState.Selected : ObjectState.Normal; }
        public GalleryItemViewInfo ItemInfo { get; }
        public ObjectState State { get; set; }
    }
    public class GalleryControlItemGroupPainter
    {
        public virtual void Draw(GraphicsCache cache, GalleryItemGroupViewInfo viewInfo, ImageGalleryInfoArgs gi)
        {
            var g = cache.Graphics;
            var gal = viewInfo.Gallery;
            if (!viewInfo.CaptionBounds.IsEmpty)
            {
                var cf = gal.Appearance.GroupCaption.Options.UseFont ? gal.Appearance.GroupCaption.Font : Control.DefaultFont;
                g.FillRectangle(SystemBrushes.ControlLight, viewInfo.CaptionBounds);
                TextRenderer.DrawText(g, viewInfo.Group.Caption, cf, viewInfo.CaptionBounds, SystemColors.ControlText, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | (viewInfo.Group.CaptionAlignment == GalleryItemGroupCaptionAlignment.Center ? TextFormatFlags.HorizontalCenter : viewInfo.Group.CaptionAlignment == GalleryItemGroupCaptionAlignment.Right ? TextFormatFlags.Right : TextFormatFlags.Left));
            }
            foreach (var iv in viewInfo.Items)
            {
                var info = CreateItemInfo(iv, gi);
                if (info.State != ObjectState.Normal) g.FillRectangle(SystemBrushes.Highlight, iv.Bounds);
                if (iv.Item.Image != null) g.DrawImage(iv.Item.Image, iv.ImageContentBounds);
                if (gal.ShowItemText && !iv.CaptionBounds.IsEmpty)
                    TextRenderer.DrawText(g, iv.Item.Caption, Control.DefaultFont, iv.CaptionBounds, info.State != ObjectState.Normal ? SystemColors.HighlightText : SystemColors.ControlText, TextFormatFlags.HorizontalCenter | TextFormatFlags.EndEllipsis);
            }
        }
        protected virtual GalleryItemInfoArgs CreateItemInfo(GalleryItemViewInfo item, ImageGalleryInfoArgs gi) => new GalleryItemInfoArgs(item);
    }
}

namespace DevExpress.XtraBars.Commands
{
    public class CommandBarGalleryDropDown : PopupMenu
    {
        public CommandBarGalleryDropDown() { }
        public CommandBarGalleryDropDown(IContainer container) : base(container) { }
    }
}
