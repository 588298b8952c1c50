// Stand-in for DevExpress's WinForms library: RichEditControl over RichTextBox, RichEditDocumentServer and their options.
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;
using DevExpress.Office.Utils;
using DevExpress.XtraRichEdit.API.Native;

namespace DevExpress.XtraRichEdit
{
    public enum DocumentFormat { Undefined, PlainText, Rtf, Html, OpenXml, Mht, WordML, OpenDocument, ePub, Doc }
    public enum DocumentCapability { Default, Disabled, Enabled, Hidden }
    public enum RichEditRulerVisibility { Auto, Visible, Hidden }
    public enum RichEditScrollbarVisibility { Auto, Visible, Hidden }
    public enum RichEditViewType { Simple, Draft, PrintLayout }
    public enum DocumentLayoutUnit { Document, Twip, Pixel }
    public enum PrintPreviewFormKind { Simple, Bars, Ribbon }

    public class RichEditInvalidFormatExceptionEventArgs : EventArgs
    {
        public RichEditInvalidFormatExceptionEventArgs(Exception e) { Exception = e; }
        public Exception Exception { get; }
    }
    public class RichEditUnhandledExceptionEventArgs : EventArgs
    {
        public RichEditUnhandledExceptionEventArgs(Exception e) { Exception = e; }
        public Exception Exception { get; }
        public bool Handled { get; set; }
    }
    public delegate void RichEditInvalidFormatExceptionEventHandler(object sender, RichEditInvalidFormatExceptionEventArgs e);
    public delegate void RichEditUnhandledExceptionEventHandler(object sender, RichEditUnhandledExceptionEventArgs e);

    public class DocumentCapabilitiesOptions
    {
        public DocumentCapability Copy { get; set; }
        public DocumentCapability CreateNew { get; set; }
        public DocumentCapability Open { get; set; }
        public DocumentCapability Save { get; set; }
        public DocumentCapability SaveAs { get; set; }
        public DocumentCapability ShowPopupMenu { get; set; }
    }
    public class RulerOptions { public RichEditRulerVisibility Visibility { get; set; } public bool ShowLeftIndent { get; set; } = true; public bool ShowRightIndent { get; set; } = true; public bool ShowTabs { get; set; } = true; }
    public class RichEditAppearance { public Utils.AppearanceObject Text { get; } = new Utils.AppearanceObject(); }
    public class ScrollbarOptions { public RichEditScrollbarVisibility Visibility { get; set; } }
    public class PrintingOptions { public PrintPreviewFormKind PrintPreviewFormKind { get; set; } }
    public class RichEditControlOptions
    {
        public DocumentCapabilitiesOptions Behavior { get; } = new DocumentCapabilitiesOptions();
        public RulerOptions HorizontalRuler { get; } = new RulerOptions();
        public RulerOptions VerticalRuler { get; } = new RulerOptions();
        public ScrollbarOptions HorizontalScrollbar { get; } = new ScrollbarOptions();
        public PrintingOptions Printing { get; } = new PrintingOptions();
    }

    public class RichEditView
    {
        readonly RichEditControl owner;
        internal RichEditView(RichEditControl owner) { this.owner = owner; }
        public float ZoomFactor
        {
            get { return owner.ZoomFactor; }
            set { if (value > 0.015f && value < 64f) owner.ZoomFactor = value; }
        }
        public bool AdjustColorsToSkins { get; set; }
        public Color BackColor { get { return owner.BackColor; } set { owner.BackColor = value; } }
    }
    public class RichEditViewRepository
    {
        internal RichEditViewRepository(RichEditControl c) { SimpleView = new RichEditView(c); DraftView = new RichEditView(c); PrintLayoutView = new RichEditView(c); }
        internal RichEditView SimpleView { get; }
        internal RichEditView DraftView { get; }
        public RichEditView PrintLayoutView { get; }
    }

    // Loads and saves document bytes for the control and the server: RTF, plain text and HTML for real, the text of
    // docx/odt bodies, and the original bytes back when an unchanged document is saved in the format it came in.
    internal class DocumentStore
    {
        byte[] origBytes; DocumentFormat origFormat; string origText;

        internal string Load(byte[] bytes, DocumentFormat format, out string rtf)
        {
            rtf = null;
            string text;
            switch (format)
            {
                case DocumentFormat.Rtf: rtf = Encoding.Default.GetString(bytes); text = TextConvert.RtfToText(rtf); break;
                // MHT and ePub bytes are decoded as if they were plain HTML here, whereas
                // DevExpress unpacks those containers before reading their pages.
                case DocumentFormat.Html: case DocumentFormat.Mht: case DocumentFormat.ePub: text = TextConvert.HtmlToText(Decode(bytes)); break;
                case DocumentFormat.OpenXml: text = TextConvert.XmlBodyToText(TextConvert.ReadZipPart(bytes, "word/document.xml")); break;
                case DocumentFormat.OpenDocument: text = TextConvert.XmlBodyToText(TextConvert.ReadZipPart(bytes, "content.xml")); break;
                // A binary Word .doc loads as empty text here, whereas DevExpress reads its
                // content.
                case DocumentFormat.Doc: text = ""; break;
                default: text = Decode(bytes); break;
            }
            origBytes = bytes; origFormat = format; origText = text;
            return text;
        }

        internal void Reset() { origBytes = null; origText = null; }

        internal byte[] Save(DocumentFormat format, string text, string rtf)
        {
            if (origBytes != null && format == origFormat && text == origText) return origBytes;
            switch (format)
            {
                // A .doc save writes RTF text in the default encoding here, where DevExpress
                // writes the binary Word format.
                case DocumentFormat.Rtf: case DocumentFormat.Doc: return Encoding.Default.GetBytes(rtf ?? TextConvert.TextToRtf(text));
                case DocumentFormat.Html: case DocumentFormat.Mht: case DocumentFormat.ePub: return Encoding.UTF8.GetBytes(TextConvert.TextToHtml(text, false));
                case DocumentFormat.OpenXml: case DocumentFormat.OpenDocument: case DocumentFormat.WordML: return FileWriters.Docx(text);
                default: return Encoding.UTF8.GetBytes(text ?? "");
            }
        }

        internal static DocumentFormat FormatOf(string path)
        {
            switch (Path.GetExtension(path ?? "").ToLowerInvariant())
            {
                case ".rtf": return DocumentFormat.Rtf;
                case ".doc": return DocumentFormat.Doc;
                case ".docx": case ".docm": case ".dotx": return DocumentFormat.OpenXml;
                case ".htm": case ".html": return DocumentFormat.Html;
                case ".mht": case ".mhtml": return DocumentFormat.Mht;
                case ".odt": return DocumentFormat.OpenDocument;
                case ".epub": return DocumentFormat.ePub;
                case ".xml": return DocumentFormat.WordML;
                default: return DocumentFormat.PlainText;
            }
        }

        static string Decode(byte[] b)
        {
            using (var r = new StreamReader(new MemoryStream(b), Encoding.UTF8, true)) return r.ReadToEnd();
        }
    }

    public class RichEditControl : RichTextBox
    {
        readonly DocumentStore store = new DocumentStore();
        readonly Document document;
        readonly System.ComponentModel.Design.ServiceContainer services = new System.ComponentModel.Design.ServiceContainer();
        int updates;

        public RichEditControl()
        {
            document = new Document(() => Text, v => Text = v, () => Rtf, v => { try { Rtf = v; } catch (ArgumentException) { Text = TextConvert.RtfToText(v); } },
                () => SelectionStart, v => SelectionStart = v, () => SelectionLength, (s, l) => Select(s, l));
            Views = new RichEditViewRepository(this);
            Model = new Model.DocumentModel(document);
            document.ApplyCharacters = p =>
            {
                int s = SelectionStart, l = SelectionLength;
                Select(p.Range.Start.Position, p.Range.Length);
                if (p.BackColor.HasValue) SelectionBackColor = p.BackColor.Value;
                if (p.FontSize.HasValue) { var f = SelectionFont ?? Font; SelectionFont = new Font(f.FontFamily, p.FontSize.Value, f.Style); }
                Select(s, l);
            };
            Appearance.Text.Changed += (s, e) => { if (Appearance.Text.Options.UseForeColor) ForeColor = Appearance.Text.ForeColor; };
            services.AddService(typeof(Services.IRichEditCommandFactoryService), new Services.RichEditCommandFactoryService(this));
        }

        public T GetService<T>() where T : class { return services.GetService(typeof(T)) as T; }
        public void AddService(Type serviceType, object serviceInstance) { services.AddService(serviceType, serviceInstance); }
        public void RemoveService(Type serviceType) { services.RemoveService(serviceType); }

        public event RichEditInvalidFormatExceptionEventHandler InvalidFormatException;
        public event RichEditUnhandledExceptionEventHandler UnhandledException;

        public Document Document => document;
        public Model.DocumentModel Model { get; }
        public RichEditControlOptions Options { get; } = new RichEditControlOptions();
        public RichEditAppearance Appearance { get; } = new RichEditAppearance();
        public RichEditViewRepository Views { get; }
        public RichEditViewType ActiveViewType { get; set; } = RichEditViewType.PrintLayout;
        public RichEditView ActiveView => ActiveViewType == RichEditViewType.Simple ? Views.SimpleView : ActiveViewType == RichEditViewType.Draft ? Views.DraftView : Views.PrintLayoutView;
        public DocumentLayoutUnit LayoutUnit { get; set; }
        public object MenuManager { get; set; }
        public XtraSpellChecker.SpellChecker SpellChecker { get; set; }
        public float DpiX { get { using (var g = CreateGraphics()) return g.DpiX; } }
        public new XtraEditors.Controls.BorderStyles BorderStyle
        {
            get { return base.BorderStyle == System.Windows.Forms.BorderStyle.None ? XtraEditors.Controls.BorderStyles.NoBorder : XtraEditors.Controls.BorderStyles.Default; }
            set { base.BorderStyle = value == XtraEditors.Controls.BorderStyles.NoBorder ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.Fixed3D; }
        }

        public string RtfText { get { return Rtf; } set { document.RtfText = value; } }
        /// <summary>
        /// The getter wraps the plain text in HTML, so fonts, colours and other formatting are
        /// lost, unlike DevExpress, which exports the formatted document.
        /// </summary>
        public string HtmlText { get { return TextConvert.TextToHtml(Text, false); } set { store.Reset(); Text = TextConvert.HtmlToText(value); } }

        /// <summary>
        /// Only counts nesting. Repainting is not held off between the calls here, unlike
        /// DevExpress, which defers layout until the last EndUpdate.
        /// </summary>
        public void BeginUpdate() { updates++; }
        public void EndUpdate() { if (updates > 0) updates--; if (updates == 0) Invalidate(); }

        /// <summary>
        /// The raiseEvents flag is ignored and the result is true on every call.
        /// </summary>
        public bool CreateNewDocument(bool raiseEvents) { store.Reset(); Clear(); return true; }

        public bool LoadDocument(string fileName) { return Load(() => File.ReadAllBytes(fileName), DocumentStore.FormatOf(fileName)); }
        public bool LoadDocument(Stream stream, DocumentFormat format) { return Load(() => TextConvert.ReadAll(stream), format); }

        bool Load(Func<byte[]> read, DocumentFormat format)
        {
            try
            {
                string text = store.Load(read(), format, out string rtf);
                if (rtf != null) document.RtfText = rtf; else Text = text;
                return true;
            }
            catch (Exception ex)
            {
                if (ex is IOException || ex is UnauthorizedAccessException)
                {
                    var u = new RichEditUnhandledExceptionEventArgs(ex);
                    UnhandledException?.Invoke(this, u);
                    if (!u.Handled) throw;
                }
                else InvalidFormatException?.Invoke(this, new RichEditInvalidFormatExceptionEventArgs(ex));
                return false;
            }
        }

        public void SaveDocument(string fileName, DocumentFormat format) { File.WriteAllBytes(fileName, store.Save(format, Text, Rtf)); }
        public void SaveDocument(Stream stream, DocumentFormat format) { var b = store.Save(format, Text, Rtf); stream.Write(b, 0, b.Length); }

        public bool SaveDocumentAs(IWin32Window owner)
        {
            using (var d = new SaveFileDialog { Filter = "Word Document (*.docx)|*.docx|Rich Text Format (*.rtf)|*.rtf|Text Files (*.txt)|*.txt|HTML (*.htm)|*.htm" })
            {
                if (d.ShowDialog(owner) != DialogResult.OK) return false;
                SaveDocument(d.FileName, DocumentStore.FormatOf(d.FileName));
                return true;
            }
        }

        public void ExportToPdf(string fileName) { FileWriters.Pdf(fileName, Lines); }
        public void ExportToPdf(Stream stream) { FileWriters.Pdf(stream, Lines); }

        /// <summary>
        /// The relative position is ignored. The caret is only scrolled into view, not placed at
        /// that fraction of the window's height as in DevExpress.
        /// </summary>
        public void ScrollToCaret(float relativeVerticalPosition) { ScrollToCaret(); }

        public void ShowSearchForm()
        {
            var f = new Form { Text = "Find", FormBorderStyle = FormBorderStyle.FixedToolWindow, Size = new Size(360, 90), StartPosition = FormStartPosition.CenterParent };
            var box = new TextBox { Text = SelectedText, Location = new Point(8, 12), Width = 240 };
            var next = new Button { Text = "Find Next", Location = new Point(256, 10) };
            next.Click += (s, e) =>
            {
                int i = box.Text.Length == 0 ? -1 : Find(box.Text, Math.Min(TextLength, SelectionStart + SelectionLength), RichTextBoxFinds.None);
                if (i < 0 && box.Text.Length > 0) i = Find(box.Text, 0, RichTextBoxFinds.None);
                if (i >= 0) ScrollToCaret();
            };
            f.Controls.Add(box); f.Controls.Add(next); f.AcceptButton = next;
            f.Show(FindForm());
        }

        public void ShowPrintPreview() { XtraPrinting.TextPrint.Preview(Text, FindForm()); }
    }

    public partial class RichEditDocumentServer : IDisposable
    {
        readonly DocumentStore store = new DocumentStore();
        string text = "", rtf;

        public RichEditDocumentServer()
        {
            Document = new Document(() => text, v => { text = v ?? ""; rtf = null; }, () => rtf ?? TextConvert.TextToRtf(text), v => { rtf = v; text = TextConvert.RtfToText(v); },
                () => 0, v => { }, () => 0, (s, l) => { });
        }

        public Document Document { get; }
        public string Text { get { return text; } set { store.Reset(); Document.Text = value; } }
        public string RtfText { get { return Document.RtfText; } set { store.Reset(); Document.RtfText = value; } }
        public string HtmlText { get { return TextConvert.TextToHtml(text, false); } set { store.Reset(); Document.Text = TextConvert.HtmlToText(value); } }

        public bool LoadDocument(string fileName) { return Load(File.ReadAllBytes(fileName), DocumentStore.FormatOf(fileName)); }
        public bool LoadDocument(Stream stream, DocumentFormat format) { return Load(TextConvert.ReadAll(stream), format); }
        bool Load(byte[] buffer, DocumentFormat format)
        {
            string t = store.Load(buffer, format, out string r);
            if (r != null) Document.RtfText = r; else Document.Text = t;
            return true;
        }

        public void SaveDocument(string fileName, DocumentFormat format) { File.WriteAllBytes(fileName, store.Save(format, text, rtf)); }
        public void SaveDocument(Stream stream, DocumentFormat format) { var b = store.Save(format, text, rtf); stream.Write(b, 0, b.Length); }
        /// <summary>
        /// Only the text lines reach the PDF here, one per line after CRLF is turned into LF.
        /// DevExpress exports the formatted page layout.
        /// </summary>
        public void ExportToPdf(string fileName) { FileWriters.Pdf(fileName, text.Replace("\r\n", "\n").Split('\n')); }
        public void ExportToPdf(Stream stream) { FileWriters.Pdf(stream, text.Replace("\r\n", "\n").Split('\n')); }
        public void Dispose() { }
    }
}

namespace DevExpress.XtraRichEdit.Model
{
    public class DocumentModel
    {
        internal DocumentModel(Document document) { Document = document; }
        internal Document Document { get; }
    }
}

namespace DevExpress.XtraRichEdit.Commands
{
    public enum RichEditCommandId { None, FileNew, FileOpen, FileSave, FileSaveAs, Print, QuickPrint, PrintPreview }
    public class RichEditCommand
    {
        protected RichEditCommand(RichEditControl control) { Control = control; }
        public RichEditControl Control { get; }
        public virtual void Execute() { }
    }
    public class SaveDocumentAsCommand : RichEditCommand
    {
        public SaveDocumentAsCommand(RichEditControl control) : base(control) { }
        public override void Execute() { Control.SaveDocumentAs(Control.FindForm()); }
    }
}

namespace DevExpress.XtraRichEdit.Services
{
    using DevExpress.XtraRichEdit.Commands;
    public interface IRichEditCommandFactoryService { RichEditCommand CreateCommand(RichEditCommandId id); }
    public class RichEditCommandFactoryService : IRichEditCommandFactoryService
    {
        readonly RichEditControl control;
        public RichEditCommandFactoryService(RichEditControl control) { this.control = control; }
        /// <summary>
        /// Only FileSaveAs gives a command here. Every other id gives null, unlike DevExpress,
        /// which creates a command for each id.
        /// </summary>
        public virtual RichEditCommand CreateCommand(RichEditCommandId id) { return id == RichEditCommandId.FileSaveAs ? new SaveDocumentAsCommand(control) : null; }
    }
}
