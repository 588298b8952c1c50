// Stand-in for DevExpress's WinForms library: image collections, tool tips, the wait dialog, DX menus and the image resource cache.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.Utils
{
    // Form resources store an image collection's stream as its image count; it gives that many blank images.
    [Serializable, TypeConverter(typeof(ImageCollectionStreamerConverter))]
    public class ImageCollectionStreamer
    {
        public ImageCollectionStreamer(int count) { Count = count; }
        public int Count { get; }
    }
    public class ImageCollectionStreamerConverter : TypeConverter
    {
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType) => sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);
        public override object ConvertFrom(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value) =>
            value is string s ? new ImageCollectionStreamer(int.Parse(s.Trim(), System.Globalization.CultureInfo.InvariantCulture)) : base.ConvertFrom(context, culture, value);
    }

    public class ImageCollection : Component, ISupportInitialize
    {
        readonly ImageList list = new ImageList { ColorDepth = ColorDepth.Depth32Bit };
        public ImageCollection() { Images = new Images(list); }
        public ImageCollection(IContainer container) : this() { container?.Add(this); }
        public Images Images { get; }
        ImageCollectionStreamer stream;
        public ImageCollectionStreamer ImageStream
        {
            get => stream;
            set { stream = value; Images.Clear(); for (int i = 0; i < (value?.Count ?? 0); i++) Images.AddBlank(); }
        }
        public Size ImageSize { get => list.ImageSize; set => list.ImageSize = value; }
        public Color TransparentColor { get => list.TransparentColor; set => list.TransparentColor = value; }
        /// <summary>
        /// The path and the index are ignored here and the image goes to the end of the list,
        /// whereas DevExpress inserts it at the given index.
        /// </summary>
        public void InsertGalleryImage(string name, string path, Image image, int index) => Images.Add(image ?? new Bitmap(16, 16), name);
        public void BeginInit() { }
        public void EndInit() { }
        public static implicit operator ImageList(ImageCollection c) => c?.list;
    }

    // The images of an ImageCollection; naming a key past the end (as designer code does when its image stream is absent) adds a blank image.
    public class Images : IEnumerable
    {
        readonly ImageList list;
        // the blank images by index, with the key names given to them (a grid draws such a picture as its name says)
        readonly Dictionary<int, string> blanks = new Dictionary<int, string>();
        internal Images(ImageList list) { this.list = list; }
        public int Count => list.Images.Count;
        public Image this[int index]
        {
            get { var i = list.Images[index]; if (blanks.TryGetValue(index, out string key)) i.Tag = new BlankImage(key); return i; }
            set { blanks.Remove(index); list.Images[index] = value; }
        }
        internal void AddBlank() { blanks[Count] = ""; list.Images.Add(new Bitmap(list.ImageSize.Width, list.ImageSize.Height)); }
        public Image this[string key] => list.Images[key];
        public int Add(Image image) { list.Images.Add(image); return Count - 1; }
        public int Add(Image image, string key) { list.Images.Add(key, image); return Count - 1; }
        public void SetKeyName(int index, string key)
        {
            while (Count <= index) AddBlank();
            list.Images.SetKeyName(index, key);
            if (blanks.ContainsKey(index)) blanks[index] = key ?? "";
        }
        public void Clear() { blanks.Clear(); list.Images.Clear(); }
        public IEnumerator GetEnumerator() => list.Images.GetEnumerator();
        public static implicit operator ImageList.ImageCollection(Images images) => images?.list.Images;
    }

    // What a blank image of an image collection stands for: the sign its key name says (the form's resources lack the picture).
    internal sealed class BlankImage
    {
        internal BlankImage(string key) { Key = key; }
        internal string Key { get; }
        internal string Sign
        {
            get
            {
                string k = Key.ToLowerInvariant();
                return k.Contains("play") ? "\u25B6" : k.Contains("stop") ? "\u25A0" : k.Contains("refresh") || k.Contains("restart") ? "\u21BB" : k.Contains("gear") ? "\u2699" : null;
            }
        }
        internal bool Disabled => Key.IndexOf("dis", StringComparison.OrdinalIgnoreCase) >= 0 || Key.IndexOf("diab", StringComparison.OrdinalIgnoreCase) >= 0;
    }

    public enum ToolTipIconSize { Small, Large }
    public enum ToolTipIconType { None, Application, Asterisk, Error, Exclamation, Hand, Information, Question, Warning, WindLogo }
    public enum ToolTipType { Default, Standard, SuperTip, Flyout }
    public enum ToolTipAnchor { Default, Cursor, Object }
    public enum ToolTipLocation { Default, BottomLeft, BottomCenter, BottomRight, TopLeft, TopCenter, TopRight, LeftTop, LeftCenter, LeftBottom, RightTop, RightCenter, RightBottom }

    [Serializable]
    public class SuperToolTip { }

    public class ToolTipControlInfo
    {
        public ToolTipControlInfo() { }
        public ToolTipControlInfo(object obj, string text) { Object = obj; Text = text; }
        public ToolTipControlInfo(object obj, string text, string title) : this(obj, text) { Title = title; }
        public ToolTipControlInfo(object obj, string text, string title, bool immediateToolTip, ToolTipIconType iconType, DefaultBoolean allowHtmlText) : this(obj, text, title) { IconType = iconType; AllowHtmlText = allowHtmlText; }
        public DefaultBoolean AllowHtmlText { get; set; }
        public object Object { get; set; }
        public string Text { get; set; }
        public string Title { get; set; }
        public SuperToolTip SuperTip { get; set; }
        public ToolTipType ToolTipType { get; set; }
        public ToolTipIconType IconType { get; set; }
    }

    public class ToolTipControllerGetActiveObjectInfoEventArgs : EventArgs
    {
        public ToolTipControllerGetActiveObjectInfoEventArgs(Control control, object selectedObject, ToolTipControlInfo info, Point controlMousePosition)
        { SelectedControl = control; SelectedObject = selectedObject; Info = info; ControlMousePosition = controlMousePosition; }
        public Control SelectedControl { get; }
        public object SelectedObject { get; set; }
        public ToolTipControlInfo Info { get; set; }
        public Point ControlMousePosition { get; }
    }
    public delegate void ToolTipControllerGetActiveObjectInfoEventHandler(object sender, ToolTipControllerGetActiveObjectInfoEventArgs e);

    public class ToolTipController : Component
    {
        readonly ToolTip tip = new ToolTip();
        public ToolTipController() { }
        public ToolTipController(IContainer container) : this() { container?.Add(this); }
        public static ToolTipController DefaultController { get; } = new ToolTipController();
        public int InitialDelay { get => tip.InitialDelay; set => tip.InitialDelay = value; }
        public int AutoPopDelay { get => tip.AutoPopDelay; set => tip.AutoPopDelay = value; }
        /// <summary>
        /// Rounded, KeepWhileHovered, AllowHtmlText, CloseOnClick, the icon, type and location
        /// settings and Appearance are only stored; the WinForms tool tip shown here ignores them,
        /// unlike the DevExpress controller, which applies them.
        /// </summary>
        public bool Rounded { get; set; }
        public bool KeepWhileHovered { get; set; }
        public bool AllowHtmlText { get; set; }
        public DefaultBoolean CloseOnClick { get; set; }
        public ToolTipIconSize IconSize { get; set; }
        public ToolTipIconType IconType { get; set; }
        public ToolTipType ToolTipType { get; set; }
        public ToolTipLocation ToolTipLocation { get; set; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public event ToolTipControllerGetActiveObjectInfoEventHandler GetActiveObjectInfo;
        public void SetToolTip(Control control, string text) => tip.SetToolTip(control, text);
        /// <summary>
        /// Empty in this stub, so no title is set, whereas the DevExpress controller shows it above
        /// the hint text.
        /// </summary>
        public void SetTitle(Control control, string title) { }
        /// <summary>
        /// Empty here, so HTML formatting is never turned on for the control, unlike DevExpress.
        /// </summary>
        public void SetAllowHtmlText(Control control, DefaultBoolean value) { }
        public void ShowHint(string text) => ShowHint(text, Cursor.Position);
        public void ShowHint(string text, Point screenPoint) { var f = Form.ActiveForm; if (f != null) tip.Show(text, f, f.PointToClient(screenPoint), AutoPopDelay > 0 ? AutoPopDelay : 5000); }
        /// <summary>
        /// The title and the location are dropped here and only the text is shown near the point,
        /// while DevExpress shows the title and places the hint at that location.
        /// </summary>
        public void ShowHint(string text, string title, ToolTipLocation location, Point screenPoint) => ShowHint(text, screenPoint);
        /// <summary>
        /// Only the info's text is shown; its title, icon and super tip are ignored, unlike
        /// DevExpress.
        /// </summary>
        public void ShowHint(ToolTipControlInfo info) => ShowHint(info?.Text);
        public void HideHint() { var f = Form.ActiveForm; if (f != null) tip.Hide(f); }
        internal void RaiseGetActiveObjectInfo(ToolTipControllerGetActiveObjectInfoEventArgs e) => GetActiveObjectInfo?.Invoke(this, e);
        // Lets a control that names this controller ask its GetActiveObjectInfo handlers for a hint when the mouse rests on it.
        internal void Attach(Control c)
        {
            c.MouseHover += (s, e) =>
            {
                if (GetActiveObjectInfo == null) return;
                var p = c.PointToClient(Cursor.Position);
                var a = new ToolTipControllerGetActiveObjectInfoEventArgs(c, null, null, p);
                GetActiveObjectInfo(this, a);
                if (a.Info != null && !string.IsNullOrEmpty(a.Info.Text)) tip.Show(a.Info.Text, c, p.X, p.Y + 20, AutoPopDelay > 0 ? AutoPopDelay : 5000);
            };
        }
    }

    public class DefaultToolTipController : Component
    {
        public DefaultToolTipController() { }
        public DefaultToolTipController(IContainer container) : this() { container?.Add(this); }
        public ToolTipController DefaultController => ToolTipController.DefaultController;
        /// <summary>
        /// This setter and SetTitle are empty in this stub, unlike DevExpress, where they set the
        /// hint's HTML mode and title for the control.
        /// </summary>
        public void SetAllowHtmlText(Control control, DefaultBoolean value) { }
        public void SetToolTip(Control control, string text) => DefaultController.SetToolTip(control, text);
        public void SetTitle(Control control, string title) { }
    }

    public class WaitDialogForm : Form
    {
        readonly Label label = new Label { Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleCenter };
        public WaitDialogForm() : this("", "Loading Data. Please Wait.", new Size(260, 50), null) { }
        public WaitDialogForm(string caption) : this(caption, "", new Size(260, 50), null) { }
        public WaitDialogForm(string caption, string title) : this(caption, title, new Size(260, 50), null) { }
        public WaitDialogForm(string caption, string title, Size size) : this(caption, title, size, null) { }
        public WaitDialogForm(string caption, string title, Size size, Form parent)
        {
            FormBorderStyle = FormBorderStyle.FixedSingle; ControlBox = false; ShowInTaskbar = false; TopMost = true;
            StartPosition = FormStartPosition.CenterScreen; ClientSize = size; Text = title; label.Text = title + Environment.NewLine + caption;
            Controls.Add(label); Show(); Refresh();
        }
        /// <summary>
        /// The getter gives back the title line along with the caption, not the caption alone as
        /// DevExpress does.
        /// </summary>
        public string Caption { get => label.Text; set { label.Text = Text + Environment.NewLine + value; Refresh(); } }
        public void SetCaption(string caption) => Caption = caption;
    }

    public class DXMouseEventArgs : MouseEventArgs
    {
        public DXMouseEventArgs(MouseButtons buttons, int clicks, int x, int y, int delta) : base(buttons, clicks, x, y, delta) { }
        public bool Handled { get; set; }
        public static DXMouseEventArgs GetMouseArgs(EventArgs e)
        {
            if (e is DXMouseEventArgs d) return d;
            if (e is MouseEventArgs m) return new DXMouseEventArgs(m.Button, m.Clicks, m.X, m.Y, m.Delta);
            var p = Cursor.Position; var c = Form.ActiveForm?.ActiveControl;
            if (c != null) p = c.PointToClient(p);
            return new DXMouseEventArgs(Control.MouseButtons, 1, p.X, p.Y, 0);
        }
        public static DXMouseEventArgs GetMouseArgs(Control control, EventArgs e)
        {
            if (e is MouseEventArgs) return GetMouseArgs(e);
            var p = control.PointToClient(Cursor.Position);
            return new DXMouseEventArgs(Control.MouseButtons, 1, p.X, p.Y, 0);
        }
    }
}

namespace DevExpress.Utils.Menu
{
    public class DXMenuItem
    {
        public DXMenuItem() { }
        public DXMenuItem(string caption) { Caption = caption; }
        public DXMenuItem(string caption, EventHandler click) : this(caption) { if (click != null) Click += click; }
        public DXMenuItem(string caption, EventHandler click, Image image) : this(caption, click) { Image = image; }
        public string Caption { get; set; }
        public Image Image { get; set; }
        public bool Enabled { get; set; } = true;
        public bool Visible { get; set; } = true;
        public bool BeginGroup { get; set; }
        public object Tag { get; set; }
        public event EventHandler Click;
        public void PerformClick() => Click?.Invoke(this, EventArgs.Empty);
    }
    public class DXPopupMenu : DXMenuItem
    {
        public List<DXMenuItem> Items { get; } = new List<DXMenuItem>();
        public void ShowPopup(Control control, Point pos)
        {
            var cms = new ContextMenuStrip();
            foreach (var i in Items)
            {
                if (!i.Visible) continue;
                if (i.BeginGroup && cms.Items.Count > 0) cms.Items.Add(new ToolStripSeparator());
                var it = i; var t = new ToolStripMenuItem(it.Caption, it.Image) { Enabled = it.Enabled };
                t.Click += (s, e) => it.PerformClick();
                cms.Items.Add(t);
            }
            cms.Show(control, pos);
        }
    }
}

namespace DevExpress.Images
{
    public class ImageResourceCache
    {
        public static ImageResourceCache Default { get; } = new ImageResourceCache();
        /// <summary>
        /// Every path gives a new blank 16 by 16 bitmap in this stub, whereas DevExpress returns
        /// the image stored under that path.
        /// </summary>
        public Image GetImage(string path) => new Bitmap(16, 16);
    }
}
