// Stand-in for DevExpress's WinForms library: appearance holders, enums and small helpers of DevExpress.Utils.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace DevExpress.Utils
{
    public enum DefaultBoolean { True, False, Default }
    public enum HorzAlignment { Default, Near, Center, Far }
    public enum VertAlignment { Default, Top, Center, Bottom }
    public enum WordWrap { Default, Wrap, NoWrap }
    public enum Trimming { Default, None, Character, Word, EllipsisCharacter, EllipsisWord, EllipsisPath }
    public enum FormatType { None, Numeric, DateTime, Custom }
    public enum Locations { Default, Top, Bottom, Left, Right }
    public enum GroupElementLocation { Default, BeforeText, AfterText }

    public class AppearanceOptions
    {
        public bool UseBackColor { get; set; }
        public bool UseForeColor { get; set; }
        public bool UseFont { get; set; }
        public bool UseTextOptions { get; set; }
        public bool UseBorderColor { get; set; }
        public bool UseImage { get; set; }
        public bool UseImageAlign { get; set; }
    }

    public class TextOptions
    {
        internal Action Changed;
        HorzAlignment h; VertAlignment v; WordWrap w; Trimming t;
        public HorzAlignment HAlignment { get => h; set { h = value; Changed?.Invoke(); } }
        public VertAlignment VAlignment { get => v; set { v = value; Changed?.Invoke(); } }
        public WordWrap WordWrap { get => w; set { w = value; Changed?.Invoke(); } }
        public Trimming Trimming { get => t; set { t = value; Changed?.Invoke(); } }
    }

    public class AppearanceObject
    {
        Color back, back2, fore, border; Font font; Image image;
        public event EventHandler Changed;
        public AppearanceObject() { TextOptions.Changed = OnChanged; }
        public AppearanceOptions Options { get; } = new AppearanceOptions();
        public TextOptions TextOptions { get; } = new TextOptions();
        public Color BackColor { get => back; set { back = value; Options.UseBackColor = !value.IsEmpty; OnChanged(); } }
        public Color BackColor2 { get => back2; set { back2 = value; OnChanged(); } }
        public Color ForeColor { get => fore; set { fore = value; Options.UseForeColor = !value.IsEmpty; OnChanged(); } }
        public Color BorderColor { get => border; set { border = value; Options.UseBorderColor = !value.IsEmpty; OnChanged(); } }
        public Font Font { get => font ?? System.Windows.Forms.Control.DefaultFont; set { font = value; Options.UseFont = value != null; OnChanged(); } }
        public Image Image { get => image; set { image = value; Options.UseImage = value != null; OnChanged(); } }
        public ContentAlignment ImageAlign { get; set; }
        public LinearGradientMode GradientMode { get; set; }
        public FontStyle FontStyleDelta { get; set; }
        public object Tag { get; set; }
        protected void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);
        public virtual void Assign(AppearanceObject source)
        {
            if (source == null) return;
            back = source.back; back2 = source.back2; fore = source.fore; border = source.border; font = source.font; image = source.image;
            Options.UseBackColor = source.Options.UseBackColor; Options.UseForeColor = source.Options.UseForeColor; Options.UseFont = source.Options.UseFont;
            Options.UseTextOptions = source.Options.UseTextOptions; Options.UseBorderColor = source.Options.UseBorderColor; Options.UseImage = source.Options.UseImage;
            TextOptions.HAlignment = source.TextOptions.HAlignment; TextOptions.VAlignment = source.TextOptions.VAlignment;
            TextOptions.WordWrap = source.TextOptions.WordWrap; TextOptions.Trimming = source.TextOptions.Trimming;
            GradientMode = source.GradientMode; OnChanged();
        }
        public Brush GetForeBrush(DevExpress.Utils.Drawing.GraphicsCache cache) => new SolidBrush(fore.IsEmpty ? SystemColors.ControlText : fore);
        public void Reset() { back = back2 = fore = border = Color.Empty; font = null; image = null; OnChanged(); }
        internal void ApplyTo(System.Windows.Forms.Control c)
        {
            if (Options.UseBackColor && !back.IsEmpty) try { c.BackColor = back; } catch (ArgumentException) { }
            if (Options.UseForeColor && !fore.IsEmpty) c.ForeColor = fore;
            if (Options.UseFont && font != null) c.Font = font;
        }
    }

    public class SerializableAppearanceObject : AppearanceObject { }

    public class StringFormatInfo
    {
        public StringFormatInfo(StringFormat format) { Value = format; }
        public StringFormat Value { get; }
    }

    public class FormatInfo
    {
        public FormatType FormatType { get; set; }
        public string FormatString { get; set; } = "";
        public IFormatProvider Format { get; set; }
        /// <summary>
        /// FormatType is not consulted: any non-empty FormatString is applied to an IFormattable
        /// value, whereas the library applies the format string only when FormatType is not None.
        /// </summary>
        public string GetDisplayText(object val)
        {
            if (val == null || val is DBNull) return "";
            if (FormatString.Length > 0 && val is IFormattable f) return string.Format("{0:" + FormatString.Replace("{0:", "").TrimEnd('}') + "}", f);
            return val.ToString();
        }
    }

    public class KeyShortcut
    {
        public KeyShortcut() { }
        public KeyShortcut(System.Windows.Forms.Keys key) { Key = key; }
        public System.Windows.Forms.Keys Key { get; set; }
        public static KeyShortcut Empty => new KeyShortcut();
    }

    public struct PointFloat
    {
        public PointFloat(float x, float y) { X = x; Y = y; }
        public float X { get; set; }
        public float Y { get; set; }
    }
}

namespace DevExpress.Utils.Drawing
{
    public partial class GraphicsCache : IDisposable
    {
        public GraphicsCache(Graphics g) { Graphics = g; }
        public GraphicsCache(System.Windows.Forms.PaintEventArgs e) { Graphics = e.Graphics; }
        public Graphics Graphics { get; }
        /// <summary>
        /// Dispose is empty and the cache holds only the Graphics, while the library's
        /// GraphicsCache keeps the pens, brushes and fonts it creates and releases them.
        /// </summary>
        public void Dispose() { }
    }
}
