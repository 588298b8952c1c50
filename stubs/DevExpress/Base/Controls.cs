// Stand-in for DevExpress's WinForms library: forms, panels, labels, buttons and the message box of DevExpress.XtraEditors.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;

namespace DevExpress.XtraEditors
{
    /// <summary>
    /// Maps DevExpress editor controls onto plain Windows Forms controls. Most of them bind their
    /// AppearanceObject through Look.Bind, so a Changed event reapplies it to the control. They
    /// paint their own captions, borders, content images and drop-down arrows with System.Drawing.
    /// Several overrides work around Mono's sizing, placement and close-time validation, and the
    /// message box forwards every call to the standard MessageBox.
    /// </summary>
    public enum LabelAutoSizeMode { Default, None, Horizontal, Vertical }
    public enum LabelLineOrientation { Default, Horizontal, Vertical }
    public enum DropDownArrowStyle { Default, Show, Hide, SplitButton }
    public enum PagerOrientation { Horizontal, Vertical }
    public enum ImageAlign { Default, Left, Right, Top, Bottom }

    internal static class Look
    {
        public static void Bind(Control c, AppearanceObject a) => a.Changed += (s, e) => a.ApplyTo(c);
        public static void Tip(Control c, string text) { ToolTipController.DefaultController.SetToolTip(c, text); foreach (Control child in c.Controls) Tip(child, text); }
        // Mono's button leaves out its text when the button is less than the font's height plus 9 pixels high (a 21-pixel button): such a caption is drawn here.
        public static void ShortText(ButtonBase b, PaintEventArgs e)
        {
            if (b.Text.Length == 0 || b.ClientSize.Height >= b.Font.Height + 9) return;
            TextRenderer.DrawText(e.Graphics, b.Text, b.Font, b.ClientRectangle, b.Enabled ? b.ForeColor : SystemColors.GrayText, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.SingleLine);
        }
        public static ButtonBorderStyle Border(BorderStyles b) => b == BorderStyles.NoBorder ? ButtonBorderStyle.None : b == BorderStyles.Style3D ? ButtonBorderStyle.Inset : ButtonBorderStyle.Solid;
    }

    public class XtraForm : Form
    {
        public XtraForm() { Look.Bind(this, Appearance); IconOptions = new FormIconOptions(this); }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public ScaleDPIInfo ScaleDPI => new ScaleDPIInfo(this);
        public FormIconOptions IconOptions { get; }
        // Windows centres a dialog shown without an owner over the active window; Mono without a window manager knows
        // none and put it at the screen's top-left: the last shown window stands in for it
        protected override void OnLoad(EventArgs e)
        {
            if (Modal && Owner == null && StartPosition == FormStartPosition.CenterParent)
            {
                Form p = null;
                foreach (Form f in Application.OpenForms) if (f != this && f.Visible) p = f;
                if (p != null) Location = new Point(p.Left + (p.Width - Width) / 2, p.Top + (p.Height - Height) / 2);
            }
            base.OnLoad(e);
        }
        // Windows validates no control of a dialog shown by ShowDialog when it closes; Mono's close validated every
        // control of it (the import dialog's Cancel ran the Title box's Validating)
        bool closing;
        protected override void WndProc(ref Message m) { closing = m.Msg == 0x10 && Modal; base.WndProc(ref m); closing = false; }
        public override bool ValidateChildren() { if (!closing) return base.ValidateChildren(); closing = false; return true; }
    }
    public class FormIconOptions
    {
        readonly Form form;
        internal FormIconOptions(Form form) { this.form = form; }
        public Icon Icon { get => form.Icon; set => form.Icon = value; }
        public bool ShowIcon { get => form.ShowIcon; set => form.ShowIcon = value; }
    }
    public class ScaleDPIInfo
    {
        readonly Control owner;
        public ScaleDPIInfo(Control owner) { this.owner = owner; }
        public float ScaleFactorHorz { get { using (var g = owner.CreateGraphics()) return g.DpiX / 96f; } }
    }

    public class XtraUserControl : UserControl
    {
        public XtraUserControl() { Look.Bind(this, Appearance); }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
    }

    public class PanelControl : Panel, ISupportInitialize
    {
        BorderStyles border = BorderStyles.Default;
        public PanelControl() { Look.Bind(this, Appearance); SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer, true); }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public new BorderStyles BorderStyle { get => border; set { border = value; Invalidate(); } }
        public bool AllowHtmlText { get; set; }
        public Image ContentImage { get; set; }
        public ContentAlignment ContentImageAlignment { get; set; } = ContentAlignment.MiddleCenter;
        ToolTipController toolTipController;
        public ToolTipController ToolTipController { get => toolTipController; set { toolTipController = value; value?.Attach(this); } }
        public void BeginInit() { }
        public void EndInit() { }
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (ContentImage != null) e.Graphics.DrawImage(ContentImage, Align(ContentImage.Size, ClientRectangle, ContentImageAlignment));
            if (border != BorderStyles.NoBorder) ControlPaint.DrawBorder(e.Graphics, ClientRectangle, Appearance.Options.UseBorderColor ? Appearance.BorderColor : SystemColors.ControlDark, Look.Border(border));
        }
        internal static Rectangle Align(Size s, Rectangle r, ContentAlignment a)
        {
            int x = r.X, y = r.Y;
            if (a == ContentAlignment.TopCenter || a == ContentAlignment.MiddleCenter || a == ContentAlignment.BottomCenter) x += (r.Width - s.Width) / 2;
            else if (a == ContentAlignment.TopRight || a == ContentAlignment.MiddleRight || a == ContentAlignment.BottomRight) x += r.Width - s.Width;
            if (a == ContentAlignment.MiddleLeft || a == ContentAlignment.MiddleCenter || a == ContentAlignment.MiddleRight) y += (r.Height - s.Height) / 2;
            else if (a == ContentAlignment.BottomLeft || a == ContentAlignment.BottomCenter || a == ContentAlignment.BottomRight) y += r.Height - s.Height;
            return new Rectangle(new Point(x, y), s);
        }
    }

    public class GroupControl : PanelControl
    {
        const int CaptionHeight = 21;
        bool showCaption = true;
        public GroupControl() { Padding = new Padding(2, CaptionHeight, 2, 2); AppearanceCaption.Changed += (s, e) => Invalidate(); }
        public AppearanceObject AppearanceCaption { get; } = new AppearanceObject();
        public bool ShowCaption { get => showCaption; set { showCaption = value; Padding = new Padding(2, value ? CaptionHeight : 2, 2, 2); Invalidate(); } }
        [Browsable(true), EditorBrowsable(EditorBrowsableState.Always)]
        public override string Text { get => base.Text; set { base.Text = value; Invalidate(); } }
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (!showCaption) return;
            var r = new Rectangle(0, 0, Width, CaptionHeight);
            using (var b = new SolidBrush(AppearanceCaption.Options.UseBackColor ? AppearanceCaption.BackColor : SystemColors.ControlLight)) e.Graphics.FillRectangle(b, r);
            int x = 4;
            TextRenderer.DrawText(e.Graphics, Text, AppearanceCaption.Options.UseFont ? AppearanceCaption.Font : Font, new Rectangle(x, 0, Width - x, CaptionHeight),
                AppearanceCaption.Options.UseForeColor ? AppearanceCaption.ForeColor : ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.Left | TextFormatFlags.EndEllipsis);
            ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid);
        }
    }

    public class PopupContainerControl : PanelControl
    {
        public PopupContainerEdit OwnerEdit { get; internal set; }
    }

    public class XtraScrollableControl : Panel
    {
        public XtraScrollableControl() { AutoScroll = true; Look.Bind(this, Appearance); }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
    }

    public class LabelControl : Label
    {
        LabelAutoSizeMode sizeMode;
        BorderStyles border = BorderStyles.Default;
        public LabelControl() { Look.Bind(this, Appearance); Appearance.Changed += (s, e) => ApplyTextOptions(); AutoSize = true; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public LabelControlImageOptions ImageOptions { get; } = new LabelControlImageOptions();
        public bool AllowHtmlString { get; set; }
        public DefaultBoolean AllowHtmlText { get; set; }
        public bool LineVisible { get; set; }
        public LabelLineOrientation LineOrientation { get; set; }
        public ImageAlignToText ImageAlignToText { get; set; }
        string toolTip = "";
        public string ToolTip { get => toolTip; set { toolTip = value ?? ""; Look.Tip(this, toolTip); } }
        ToolTipController toolTipController;
        public ToolTipController ToolTipController { get => toolTipController; set { toolTipController = value; value?.Attach(this); } }
        /// <summary>
        /// The SuperToolTip is only stored in this stub and never shown, unlike DevExpress, which
        /// shows it when the pointer hovers over the label.
        /// </summary>
        public SuperToolTip SuperTip { get; set; }
        public new BorderStyles BorderStyle { get => border; set { border = value; base.BorderStyle = value == BorderStyles.NoBorder || value == BorderStyles.Default ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle; } }
        public LabelAutoSizeMode AutoSizeMode
        {
            get => sizeMode;
            set { sizeMode = value; AutoSize = value == LabelAutoSizeMode.Default || value == LabelAutoSizeMode.Horizontal; if (value == LabelAutoSizeMode.Vertical) FitHeight(); }
        }
        public override string Text { get => base.Text; set { base.Text = value; if (sizeMode == LabelAutoSizeMode.Vertical) FitHeight(); } }
        // Mono leaves a bordered label's frame out of its size: the text line no longer fits inside and libgdiplus drew none
        public override Size GetPreferredSize(Size proposedSize) => base.GetPreferredSize(proposedSize) + (base.BorderStyle == System.Windows.Forms.BorderStyle.None ? Size.Empty : new Size(2, 2));
        void FitHeight() { if (Width > 0) Height = TextRenderer.MeasureText(Text ?? "", Font, new Size(Width, int.MaxValue), TextFormatFlags.WordBreak).Height + 2; }
        protected override void OnSizeChanged(EventArgs e) { base.OnSizeChanged(e); if (sizeMode == LabelAutoSizeMode.Vertical) { var h = TextRenderer.MeasureText(Text ?? "", Font, new Size(Width, int.MaxValue), TextFormatFlags.WordBreak).Height + 2; if (h != Height) Height = h; } }
        void ApplyTextOptions()
        {
            var t = Appearance.TextOptions;
            if (Appearance.Image != null) Image = Appearance.Image;
            int h = t.HAlignment == HorzAlignment.Center ? 1 : t.HAlignment == HorzAlignment.Far ? 2 : 0;
            int v = t.VAlignment == VertAlignment.Center ? 1 : t.VAlignment == VertAlignment.Bottom ? 2 : 0;
            TextAlign = (ContentAlignment)(1 << (v * 4 + h));
            if (t.Trimming == Trimming.EllipsisCharacter || t.Trimming == Trimming.EllipsisWord) AutoEllipsis = true;
        }
        protected override void OnPaint(PaintEventArgs e)
        {
            if (LineVisible && string.IsNullOrEmpty(Text)) { var y = Height / 2; e.Graphics.DrawLine(SystemPens.ControlDark, 0, y, Width, y); return; }
            if (!AllowHtmlString || Text == null || Text.IndexOf('<') < 0) { base.OnPaint(e); return; }
            // With AllowHtmlString set, this stub strips the tags and draws the rest as plain
            // word-wrapped text; DevExpress instead renders its supported tags, such as bold or
            // colour, as formatting.
            var plain = System.Text.RegularExpressions.Regex.Replace(Text, "<[^>]*>", "");
            TextRenderer.DrawText(e.Graphics, plain, Font, ClientRectangle, ForeColor, TextFormatFlags.WordBreak | (AutoEllipsis ? TextFormatFlags.EndEllipsis : 0));
        }
    }
    public class LabelControlImageOptions { public Image Image { get; set; } public int ImageIndex { get; set; } = -1; public object Images { get; set; } public ContentAlignment Alignment { get; set; } }

    public class HyperlinkLabelControl : LabelControl
    {
        public HyperlinkLabelControl() { Cursor = Cursors.Hand; ForeColor = Color.Blue; }
        public LinkBehavior LinkBehavior { get; set; }
    }

    public class SimpleButtonImageOptions
    {
        internal Action Changed;
        Image image; int index = -1; object list; ImageLocation location;
        public Image Image { get => image; set { image = value; Changed?.Invoke(); } }
        public int ImageIndex { get => index; set { index = value; Changed?.Invoke(); } }
        public object ImageList { get => list; set { list = value; Changed?.Invoke(); } }
        public object Images { get => list; set => ImageList = value; }
        public ImageLocation Location { get => location; set { location = value; Changed?.Invoke(); } }
        public ImageAlignToText ImageToTextAlignment { get; set; }
    }

    public class SimpleButton : Button
    {
        public SimpleButton()
        {
            Look.Bind(this, Appearance); UseVisualStyleBackColor = true;
            ImageOptions.Changed = ApplyImage;
        }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public AppearanceObject AppearanceDisabled { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public SimpleButtonImageOptions ImageOptions { get; } = new SimpleButtonImageOptions();
        public new Image Image { get => ImageOptions.Image; set => ImageOptions.Image = value; }
        public new int ImageIndex { get => ImageOptions.ImageIndex; set => ImageOptions.ImageIndex = value; }
        public new object ImageList { get => ImageOptions.ImageList; set => ImageOptions.ImageList = value; }
        public ImageLocation ImageLocation { get => ImageOptions.Location; set => ImageOptions.Location = value; }
        public BorderStyles ButtonStyle { get; set; }
        public PaintStyles PaintStyle { get; set; }
        public bool AllowFocus { get => TabStop; set { TabStop = value; SetStyle(ControlStyles.Selectable, value); } }
        public DefaultBoolean AllowHtmlDraw { get; set; }
        string toolTip = "";
        public string ToolTip { get => toolTip; set { toolTip = value ?? ""; Look.Tip(this, toolTip); } }
        ToolTipController toolTipController;
        public ToolTipController ToolTipController { get => toolTipController; set { toolTipController = value; value?.Attach(this); } }
        public SuperToolTip SuperTip { get; set; }
        DevExpress.XtraEditors.ViewInfo.BaseButtonViewInfo viewInfo;
        public DevExpress.XtraEditors.ViewInfo.BaseButtonViewInfo GetButtonViewInfo() => viewInfo ?? (viewInfo = new DevExpress.XtraEditors.ViewInfo.BaseButtonViewInfo(this));
        public DevExpress.Utils.Menu.IDXMenuManager MenuManager { get; set; }
        protected override void OnPaint(PaintEventArgs pe) { base.OnPaint(pe); if (base.Image == null) Look.ShortText(this, pe); }
        protected override void OnHandleCreated(EventArgs e) { ApplyImage(); base.OnHandleCreated(e); }
        void ApplyImage()
        {
            var img = ImageOptions.Image;
            var l = ImageOptions.ImageList is ImageCollection ic ? (ImageList)ic : ImageOptions.ImageList as ImageList;
            if (img == null && l != null && ImageOptions.ImageIndex >= 0 && ImageOptions.ImageIndex < l.Images.Count) img = l.Images[ImageOptions.ImageIndex];
            base.Image = img;
            switch (ImageOptions.Location)
            {
                case ImageLocation.MiddleCenter: ImageAlign = ContentAlignment.MiddleCenter; TextImageRelation = TextImageRelation.Overlay; break;
                case ImageLocation.TopCenter: ImageAlign = ContentAlignment.TopCenter; TextImageRelation = TextImageRelation.ImageAboveText; break;
                case ImageLocation.MiddleRight: ImageAlign = ContentAlignment.MiddleRight; TextImageRelation = TextImageRelation.TextBeforeImage; break;
                case ImageLocation.TopRight: ImageAlign = ContentAlignment.TopRight; TextImageRelation = TextImageRelation.Overlay; break;
                default: ImageAlign = ContentAlignment.MiddleLeft; TextImageRelation = img != null && Text.Length > 0 ? TextImageRelation.ImageBeforeText : TextImageRelation.Overlay; break;
            }
        }
    }

    public class DropDownButton : SimpleButton
    {
        public object DropDownControl { get; set; }
        public DropDownArrowStyle DropDownArrowStyle { get; set; }
        public bool ActAsDropDown { get; set; }
        public void ShowDropDown()
        {
            if (DropDownControl is ContextMenuStrip cms) cms.Show(this, new Point(0, Height));
            else if (DropDownControl is DevExpress.Utils.Menu.DXPopupMenu dx) dx.ShowPopup(this, new Point(0, Height));
            else DropDownControl?.GetType().GetMethod("ShowPopup", new[] { typeof(Point) })?.Invoke(DropDownControl, new object[] { PointToScreen(new Point(0, Height)) });
        }
        // Default/SplitButton: the arrow is a button of its own at the right edge; pressing it opens the drop-down.
        bool arrowPressed;
        protected override void OnMouseDown(MouseEventArgs e)
        {
            arrowPressed = DropDownControl != null && (DropDownArrowStyle == DropDownArrowStyle.Default || DropDownArrowStyle == DropDownArrowStyle.SplitButton) && e.X >= Width - 17;
            base.OnMouseDown(e);
        }
        protected override void OnClick(EventArgs e)
        {
            if (arrowPressed) { arrowPressed = false; ShowDropDown(); return; }
            if (ActAsDropDown || DropDownArrowStyle == DropDownArrowStyle.Show) ShowDropDown();
            base.OnClick(e);
        }
        protected override void OnPaint(PaintEventArgs pe)
        {
            base.OnPaint(pe);
            if (DropDownArrowStyle == DropDownArrowStyle.Hide || DropDownControl == null) return;
            int x = Width - 10, y = Height / 2;
            if (DropDownArrowStyle != DropDownArrowStyle.Show) pe.Graphics.DrawLine(SystemPens.ControlDark, Width - 17, 3, Width - 17, Height - 4);
            pe.Graphics.FillPolygon(SystemBrushes.ControlText, new[] { new Point(x - 4, y - 2), new Point(x + 4, y - 2), new Point(x, y + 2) });
        }
    }

    public class XtraMessageBox
    {
        public static bool AllowHtmlText { get; set; }
        public static DialogResult Show(string text) => MessageBox.Show(text);
        public static DialogResult Show(string text, string caption) => MessageBox.Show(text, caption);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons) => MessageBox.Show(text, caption, buttons);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) => MessageBox.Show(text, caption, buttons, icon);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, MessageBoxDefaultButton defaultButton) => MessageBox.Show(text, caption, buttons, icon, defaultButton);
        /// <summary>
        /// This stub ignores allowHtmlText and shows the standard Windows Forms MessageBox;
        /// DevExpress shows its own skinned dialog and can render HTML formatting in the text. The
        /// other overloads that take allowHtmlText or a UserLookAndFeel drop them the same way.
        /// </summary>
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, DefaultBoolean allowHtmlText) => MessageBox.Show(text, caption, buttons, icon);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, MessageBoxDefaultButton defaultButton, DefaultBoolean allowHtmlText) => MessageBox.Show(text, caption, buttons, icon, defaultButton);
        public static DialogResult Show(IWin32Window owner, string text) => MessageBox.Show(owner, text);
        public static DialogResult Show(IWin32Window owner, string text, string caption) => MessageBox.Show(owner, text, caption);
        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons) => MessageBox.Show(owner, text, caption, buttons);
        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) => MessageBox.Show(owner, text, caption, buttons, icon);
        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, MessageBoxDefaultButton defaultButton) => MessageBox.Show(owner, text, caption, buttons, icon, defaultButton);
        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, DefaultBoolean allowHtmlText) => MessageBox.Show(owner, text, caption, buttons, icon);
        public static DialogResult Show(UserLookAndFeel lookAndFeel, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) => MessageBox.Show(text, caption, buttons, icon);
        public static DialogResult Show(UserLookAndFeel lookAndFeel, IWin32Window owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) => MessageBox.Show(owner, text, caption, buttons, icon);
    }

    public class SplitterControl : Splitter
    {
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public AppearanceObject Appearance { get; } = new AppearanceObject();
    }

    public static class WindowsFormsSettings
    {
        public static bool AllowDpiScale { get; set; }
        /// <summary>
        /// This stub's body is empty, so the process's DPI awareness is left as it was; in
        /// DevExpress this call makes the process DPI-aware.
        /// </summary>
        public static void SetDPIAware() { }
        public static void SetPerMonitorDpiAware() { }
    }
}
