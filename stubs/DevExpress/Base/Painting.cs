// Stand-in for DevExpress's WinForms library: painting helpers, view infos and painters (drawn with plain GDI+).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.Utils.Drawing;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Drawing;

namespace DevExpress.Utils.Drawing
{
    [Flags] public enum ObjectState { Normal = 0, Hot = 1, Pressed = 2, Disabled = 4, Selected = 8 }
    public enum ImageLayoutMode { Default, TopLeft, TopCenter, TopRight, MiddleLeft, MiddleCenter, MiddleRight, BottomLeft, BottomCenter, BottomRight, Stretch, ZoomInside, ZoomOutside, Squeeze, StretchHorizontal, StretchVertical }

    public partial class GraphicsCache
    {
        public void DrawString(string s, Font font, Brush brush, Rectangle r, StringFormat format) => Graphics.DrawString(s, font, brush, r, format);
        public void DrawString(string s, Font font, Brush brush, Rectangle r) => Graphics.DrawString(s, font, brush, r);
        public void FillRectangle(Brush brush, Rectangle r) => Graphics.FillRectangle(brush, r);
        public void DrawRectangle(Pen pen, Rectangle r) => Graphics.DrawRectangle(pen, r);
        public void DrawImage(Image image, Rectangle r) => Graphics.DrawImage(image, r);
        public void DrawString(string s, Font font, Brush brush, RectangleF r, StringFormatInfo format) => Graphics.DrawString(s, font, brush, r, format?.Value);
    }

    public class DXPaintEventArgs : PaintEventArgs
    {
        public DXPaintEventArgs(Graphics graphics, Rectangle clipRect) : base(graphics, clipRect) { }
    }

    public class XtraBufferedGraphics : IDisposable
    {
        readonly BufferedGraphics buffer;
        internal XtraBufferedGraphics(BufferedGraphics buffer) { this.buffer = buffer; }
        public Graphics Graphics => buffer.Graphics;
        public void Render() => buffer.Render();
        public void Render(Graphics target) => buffer.Render(target);
        public void Dispose() => buffer.Dispose();
    }
    public class XtraBufferedGraphicsManager
    {
        public static XtraBufferedGraphicsManager Current { get; } = new XtraBufferedGraphicsManager();
        public XtraBufferedGraphics Allocate(Graphics target, Rectangle bounds) => new XtraBufferedGraphics(BufferedGraphicsManager.Current.Allocate(target, bounds));
    }

    public class ObjectInfoArgs
    {
        public ObjectInfoArgs() { }
        public ObjectInfoArgs(GraphicsCache cache) { Cache = cache; }
        public ObjectInfoArgs(GraphicsCache cache, Rectangle bounds, ObjectState state) { Cache = cache; Bounds = bounds; State = state; }
        public Rectangle Bounds { get; set; }
        public ObjectState State { get; set; }
        public GraphicsCache Cache { get; set; }
        public Graphics Graphics => Cache?.Graphics;
    }
    public class StyleObjectInfoArgs : ObjectInfoArgs
    {
        public StyleObjectInfoArgs() { }
        public StyleObjectInfoArgs(GraphicsCache cache) : base(cache) { }
        public StyleObjectInfoArgs(GraphicsCache cache, Rectangle bounds, AppearanceObject appearance) : base(cache) { Bounds = bounds; Appearance = appearance; }
        public AppearanceObject Appearance { get; set; } = new AppearanceObject();
    }

    public class ObjectPainter
    {
        public virtual void DrawObject(ObjectInfoArgs e) { }
        public virtual Rectangle CalcBoundsByClientRectangle(ObjectInfoArgs e) => e.Bounds;
        public static void DrawObject(GraphicsCache cache, ObjectPainter painter, ObjectInfoArgs e) { e.Cache = cache; painter.DrawObject(e); }
    }
    public class BorderPainter : ObjectPainter
    {
        public override void DrawObject(ObjectInfoArgs e) { var r = e.Bounds; r.Width--; r.Height--; e.Graphics.DrawRectangle(SystemPens.ControlDark, r); }
        public override Rectangle CalcBoundsByClientRectangle(ObjectInfoArgs e) => Rectangle.Inflate(e.Bounds, 1, 1);
    }
    public class ButtonObjectPainter : ObjectPainter
    {
        public override void DrawObject(ObjectInfoArgs e) => ControlPaint.DrawButton(e.Graphics, e.Bounds, (e.State & ObjectState.Pressed) != 0 ? ButtonState.Pushed : ButtonState.Normal);
    }
    public class GroupPanelObjectPainter : ObjectPainter
    {
        public override void DrawObject(ObjectInfoArgs e) => e.Graphics.FillRectangle(SystemBrushes.Control, e.Bounds);
    }

    public static class ImageLayoutHelper
    {
        public static Rectangle GetImageBounds(Rectangle container, Size image, ImageLayoutMode mode)
        {
            if (image.Width <= 0 || image.Height <= 0) return container;
            switch (mode)
            {
                case ImageLayoutMode.Stretch: return container;
                case ImageLayoutMode.ZoomInside: case ImageLayoutMode.Squeeze: case ImageLayoutMode.ZoomOutside:
                    var k = mode == ImageLayoutMode.ZoomOutside ? Math.Max((double)container.Width / image.Width, (double)container.Height / image.Height) : Math.Min((double)container.Width / image.Width, (double)container.Height / image.Height);
                    if (mode == ImageLayoutMode.Squeeze) k = Math.Min(k, 1);
                    var s = new Size((int)(image.Width * k), (int)(image.Height * k));
                    return new Rectangle(container.X + (container.Width - s.Width) / 2, container.Y + (container.Height - s.Height) / 2, s.Width, s.Height);
                // Every mode but Stretch, ZoomInside, ZoomOutside and Squeeze centres the image at
                // its own size here, TopLeft, BottomRight, StretchHorizontal and StretchVertical
                // included: a 40 by 20 image in a 100 by 100 box at (0,0) lands at (30,40) even
                // for TopLeft. DevExpress places the aligned modes at their named corner or edge
                // and stretches the one-axis modes.
                default: return new Rectangle(container.X + (container.Width - image.Width) / 2, container.Y + (container.Height - image.Height) / 2, image.Width, image.Height);
            }
        }
    }
}

namespace DevExpress.LookAndFeel
{
    public class LookAndFeelPainters
    {
        /// <summary>
        /// The same plain GDI+ painters are used whatever Style or skin is set; DevExpress picks
        /// painters by the active look-and-feel style.
        /// </summary>
        public ObjectPainter Button { get; } = new ButtonObjectPainter();
        public ObjectPainter Border { get; } = new BorderPainter();
        public ObjectPainter GroupPanel { get; } = new GroupPanelObjectPainter();
    }
    public partial class UserLookAndFeel { public LookAndFeelPainters Painter { get; } = new LookAndFeelPainters(); }
}

namespace DevExpress.Skins
{
    public class SkinElementInfo : ObjectInfoArgs
    {
        public SkinElementInfo(SkinElement element) { Element = element; }
        public SkinElementInfo(SkinElement element, Rectangle bounds) : this(element) { Bounds = bounds; }
        public SkinElement Element { get; }
        public int ImageIndex { get; set; }
    }
    public class SkinElementPainter : ObjectPainter
    {
        public static SkinElementPainter Default { get; } = new SkinElementPainter();
        public override void DrawObject(ObjectInfoArgs e)
        {
            // Only the element's back colour is filled here; DevExpress draws the element's skin
            // image and borders.
            var c = (e as SkinElementInfo)?.Element?.Color.BackColor ?? SystemColors.Control;
            using (var b = new SolidBrush(c)) e.Graphics.FillRectangle(b, e.Bounds);
        }
    }
    public static class RibbonSkins
    {
        public const string SkinPopupGalleryPopupButton = "PopupGalleryPopupButton";
        /// <summary>
        /// Ribbon and printing lookups both return the common skin of the same name here, so they
        /// share one element table with it; DevExpress keeps separate ribbon and printing skin
        /// parts.
        /// </summary>
        public static Skin GetSkin(DevExpress.LookAndFeel.UserLookAndFeel lookAndFeel) => CommonSkins.GetSkin(lookAndFeel);
    }
    public static class PrintingSkins
    {
        public static Skin GetSkin(DevExpress.LookAndFeel.UserLookAndFeel lookAndFeel) => CommonSkins.GetSkin(lookAndFeel);
    }
    public static class RichEditPrintingSkins
    {
        public const string SkinControlBackground = "ControlBackground";
    }
}

namespace DevExpress.XtraEditors.Drawing
{
    public class ControlGraphicsInfoArgs : ObjectInfoArgs
    {
        public ControlGraphicsInfoArgs(DevExpress.XtraEditors.ViewInfo.BaseEditViewInfo viewInfo, GraphicsCache cache, Rectangle bounds) : base(cache) { ViewInfo = viewInfo; Bounds = bounds; }
        public DevExpress.XtraEditors.ViewInfo.BaseEditViewInfo ViewInfo { get; }
    }
    public class EditorButtonObjectInfoArgs : StyleObjectInfoArgs
    {
        public EditorButtonObjectInfoArgs(EditorButton button, Rectangle bounds) { Button = button; Bounds = bounds; }
        public EditorButton Button { get; }
    }
    public class BaseEditPainter
    {
        /// <summary>
        /// Draws nothing here, and the text and button editor painters inherit that; DevExpress's
        /// editor painters draw the editor's text, borders and buttons.
        /// </summary>
        public virtual void Draw(ControlGraphicsInfoArgs info) { }
    }
    public class TextEditPainter : BaseEditPainter { }
    public class ButtonEditPainter : TextEditPainter { }
    public class CheckEditPainter : BaseEditPainter
    {
        public override void Draw(ControlGraphicsInfoArgs info)
        {
            var vi = info.ViewInfo as DevExpress.XtraEditors.ViewInfo.CheckEditViewInfo;
            var r = info.ViewInfo?.Bounds ?? info.Bounds;
            var s = Math.Min(13, Math.Min(r.Width, r.Height));
            var box = new Rectangle(r.X + (r.Width - s) / 2, r.Y + (r.Height - s) / 2, s, s);
            // Only checked or unchecked can show here: an indeterminate state is drawn as an
            // unchecked box, whereas DevExpress draws a grayed glyph for it.
            ControlPaint.DrawCheckBox(info.Graphics, box, vi != null && vi.CheckState == CheckState.Checked ? ButtonState.Checked | ButtonState.Flat : ButtonState.Flat);
        }
    }
}

namespace DevExpress.XtraEditors.ViewInfo
{
    public interface IHeightAdaptable { int CalcHeight(GraphicsCache cache, int width); }

    public partial class BaseEditViewInfo
    {
        Rectangle? bounds;
        public BaseEditViewInfo(DevExpress.XtraEditors.Repository.RepositoryItem item) { Item = item; }
        public DevExpress.XtraEditors.Repository.RepositoryItem Item { get; }
        public object EditValue { get; set; }
        public AppearanceObject Appearance { get; set; } = new AppearanceObject();
        public string MatchedString { get; set; } = "";
        public bool MatchedStringUseContains { get; set; }
        public Rectangle ClientRect => OwnerEdit?.ClientRectangle ?? Bounds;
        public BorderPainter BorderPainter { get; } = new BorderPainter();
        public virtual void CalcViewInfo(Graphics g) { }
    }
    public partial class BaseEditViewInfo { public Rectangle Bounds { get => bounds ?? OwnerEdit?.ClientRectangle ?? Rectangle.Empty; set => bounds = value; } }

    public class TextEditViewInfo : BaseEditViewInfo
    {
        public TextEditViewInfo(DevExpress.XtraEditors.BaseEdit owner) : base(owner) { }
        public Rectangle MaskBoxRect => (OwnerEdit as DevExpress.XtraEditors.TextEdit)?.MaskBox.Bounds ?? Bounds;
    }
    public class MemoEditViewInfo : TextEditViewInfo, IHeightAdaptable
    {
        public MemoEditViewInfo(DevExpress.XtraEditors.BaseEdit owner) : base(owner) { }
        public int CalcHeight(GraphicsCache cache, int width) => TextRenderer.MeasureText(cache.Graphics, OwnerEdit?.Text ?? "", OwnerEdit?.Font ?? Control.DefaultFont, new Size(Math.Max(1, width), int.MaxValue), TextFormatFlags.WordBreak | TextFormatFlags.TextBoxControl).Height;
    }
    public class ButtonEditViewInfo : TextEditViewInfo
    {
        public ButtonEditViewInfo(DevExpress.XtraEditors.BaseEdit owner) : base(owner) { }
        public EditorButtonObjectInfoArgs ButtonInfoByButton(EditorButton button) => new EditorButtonObjectInfoArgs(button, (OwnerEdit as DevExpress.XtraEditors.ButtonEdit)?.ButtonBounds(button) ?? Rectangle.Empty);
    }
    public class CheckEditViewInfo : BaseEditViewInfo
    {
        public CheckEditViewInfo(DevExpress.XtraEditors.Repository.RepositoryItem item) : base(item) { }
        public CheckState CheckState => (Item as DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit)?.StateOf(EditValue) ?? CheckState.Unchecked;
    }
    public class BaseButtonViewInfo
    {
        public BaseButtonViewInfo(Control owner) { Owner = owner; }
        public Control Owner { get; }
        public ObjectInfoArgs ButtonInfo { get; } = new ObjectInfoArgs();
        public void UpdateObjectState(MouseButtons buttons, Point location) { }
    }
}
namespace DevExpress.XtraEditors.ViewInfo
{
    public partial class BaseEditViewInfo
    {
        public BaseEditViewInfo(DevExpress.XtraEditors.BaseEdit owner) : this(owner.Properties) { OwnerEdit = owner; }
        public DevExpress.XtraEditors.BaseEdit OwnerEdit { get; }
    }
}

namespace DevExpress.XtraLayout
{
    public interface ILayoutControl { Painting.LayoutPaintStyle PaintStyle { get; } }
}

namespace DevExpress.XtraLayout.Painting
{
    public class BaseLayoutItemPainter : DevExpress.Utils.Drawing.BorderPainter { }
    public class LayoutPaintStyle
    {
        public BaseLayoutItemPainter GetPainter(object item) => new BaseLayoutItemPainter();
    }
}
