// Stand-in for DevExpress's WinForms library: printing system, links, page header/footer, preview form and export options.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using DevExpress.Office.Utils;
using DevExpress.XtraPrinting.Preview;

namespace DevExpress.XtraPrinting
{
    public enum ActionAfterExport { AskUser, Open, None }
    public enum CommandVisibility { None, Toolbar, Menu, All }
    public enum PrintingSystemCommand { None, Open, Save, Print, PrintDirect, PageSetup, Find, Watermark, ClosePreview, SendFax, PageLandscape, PagePortrait, ExportFile, SendFile, Customize, Scale, Zoom }
    public enum BrickAlignment { None, Near, Center, Far }
    public enum TextAlignment { TopLeft, TopCenter, TopRight, MiddleLeft, MiddleCenter, MiddleRight, BottomLeft, BottomCenter, BottomRight, TopJustify, MiddleJustify, BottomJustify }
    public class CsvExportOptions { }
    public class PrintPreviewOptions { public ActionAfterExport ActionAfterExport { get; set; } public bool ShowOptionsBeforeExport { get; set; } = true; public string DefaultFileName { get; set; } }
    public class ExportOptions { public PrintPreviewOptions PrintPreview { get; } = new PrintPreviewOptions(); public PdfExportOptions Pdf { get; } = new PdfExportOptions(); }

    public class XtraPageSettings
    {
        public DevExpress.Drawing.Printing.DXPaperKind PaperKind { get; set; } = DevExpress.Drawing.Printing.DXPaperKind.Letter;
        public bool Landscape { get; set; }
    }

    public class PageArea
    {
        public List<string> Content { get; } = new List<string>();
        public Font Font { get; set; }
        public BrickAlignment LineAlignment { get; set; }
    }
    public class PageHeaderArea : PageArea { }
    public class PageFooterArea : PageArea { }
    public class PageHeaderFooter
    {
        public PageHeaderFooter() { }
        public PageHeaderFooter(PageHeaderArea header, PageFooterArea footer) { Header = header; Footer = footer; }
        public PageHeaderArea Header { get; } = new PageHeaderArea();
        public PageFooterArea Footer { get; } = new PageFooterArea();
    }

    public partial class PrintingSystemBase : Component
    {
        internal readonly List<string> Lines = new List<string>();
        readonly Dictionary<PrintingSystemCommand, CommandVisibility> visibility = new Dictionary<PrintingSystemCommand, CommandVisibility>();
        public ExportOptions ExportOptions { get; } = new ExportOptions();
        public XtraPageSettings PageSettings { get; } = new XtraPageSettings();
        public bool ShowPrintStatusDialog { get; set; } = true;
        public bool ShowMarginsWarning { get; set; } = true;
        /// <summary>
        /// The stored visibility is never read, so it changes no toolbar or menu here.
        /// </summary>
        public void SetCommandVisibility(PrintingSystemCommand command, CommandVisibility value) { visibility[command] = value; }
        public void SetCommandVisibility(PrintingSystemCommand[] commands, CommandVisibility value) { foreach (var c in commands) visibility[c] = value; }
        public void ExecCommand(PrintingSystemCommand command) { ExecCommand(command, null); }
        public void ExecCommand(PrintingSystemCommand command, object[] args)
        {
            // Only the landscape and portrait commands do anything here. All other commands are
            // ignored, unlike DevExpress, which runs them (print, export, page setup and so on).
            if (command == PrintingSystemCommand.PageLandscape) PageSettings.Landscape = true;
            else if (command == PrintingSystemCommand.PagePortrait) PageSettings.Landscape = false;
        }

        /// <summary>
        /// The PDF holds the plain text lines only, 60 per page, with no layout, unlike the
        /// DevExpress export of the built document.
        /// </summary>
        public void ExportToPdf(string path) { FileWriters.Pdf(path, Lines); }
        public void ExportToPdf(Stream stream) { FileWriters.Pdf(stream, Lines); }
        public void ExportToCsv(string path) { File.WriteAllLines(path, Lines.Select(l => string.Join(",", l.Split('\t').Select(Csv))), Encoding.UTF8); }
        /// <summary>
        /// Writes an xlsx package under the given path, unlike DevExpress, which writes the older
        /// binary XLS format.
        /// </summary>
        public void ExportToXls(string path) { ExportToXlsx(path); }
        public void ExportToXlsx(string path) { File.WriteAllBytes(path, Spreadsheet.SheetFiles.Xlsx(new List<List<string>>(Lines.Select(l => l.Split('\t').ToList())))); }
        static string Csv(string v) { return v.IndexOfAny(new[] { ',', '"', '\n', ';' }) >= 0 ? "\"" + v.Replace("\"", "\"\"") + "\"" : v; }
    }

    public class PrintingSystem : PrintingSystemBase, ISupportInitialize
    {
        PrintPreviewFormEx preview;
        public PrintingSystem() { }
        public PrintingSystem(IContainer container) { container?.Add(this); }
        public void BeginInit() { }
        public void EndInit() { }
        public PrintPreviewFormEx PreviewFormEx { get { if (preview == null || preview.IsDisposed) preview = new PrintPreviewFormEx(this); return preview; } }
    }

    public partial class LinkBase : Component
    {
        PrintingSystemBase ps;
        public PrintingSystemBase PrintingSystem { get { return ps ?? (ps = new PrintingSystem()); } set { ps = value; } }
        public bool Landscape { get; set; }
        public Margins Margins { get; set; } = new Margins(100, 100, 100, 100);
        public object PageHeaderFooter { get; set; } = new PageHeaderFooter();
        internal virtual IEnumerable<string> Content() { return Enumerable.Empty<string>(); }
        protected virtual void CreateDetail(BrickGraphics graph) { }
        public void CreateDocument()
        {
            PrintingSystem.Lines.Clear();
            var hf = PageHeaderFooter as PageHeaderFooter;
            if (hf != null) PrintingSystem.Lines.AddRange(hf.Header.Content.Where(s => !string.IsNullOrEmpty(s)));
            PrintingSystem.Lines.AddRange(Content());
            // Footer lines that contain a [Page placeholder are dropped rather than filled with
            // page numbers as in DevExpress. Header lines that are empty are also skipped.
            if (hf != null) PrintingSystem.Lines.AddRange(hf.Footer.Content.Where(s => !s.Contains("[Page")));
        }
        /// <summary>
        /// The preview shows the cached lines, and the document is built only when no lines exist
        /// yet, so later data changes need an explicit CreateDocument.
        /// </summary>
        public void ShowPreview() { if (PrintingSystem.Lines.Count == 0) CreateDocument(); ((PrintingSystem)PrintingSystem).PreviewFormEx.Show(); }
        public void ShowPreviewDialog() { if (PrintingSystem.Lines.Count == 0) CreateDocument(); ((PrintingSystem)PrintingSystem).PreviewFormEx.ShowDialog(); }
        public DevExpress.Drawing.Printing.DXPaperKind PaperKind { get { return PrintingSystem.PageSettings.PaperKind; } set { PrintingSystem.PageSettings.PaperKind = value; } }
        public void CreateDocument(bool buildForInstantPreview) { CreateDocument(); CreateDetail(new BrickGraphics { PrintingSystem = PrintingSystem }); }
        /// <summary>The print dialog: no printer is set up here, so nothing is printed.</summary>
        public void PrintDlg() { }
        public void ExportToPdf(Stream stream) { Document().ExportToPdf(stream); }
        public void ExportToCsv(Stream stream) { string f = Path.GetTempFileName(); Document().ExportToCsv(f); Copy(f, stream); }
        public void ExportToXls(Stream stream) { ExportToXlsx(stream); }
        public void ExportToXlsx(Stream stream) { string f = Path.GetTempFileName(); Document().ExportToXlsx(f); Copy(f, stream); }
        public void ExportToRtf(Stream stream)
        {
            var rtf = new StringBuilder(@"{\rtf1\ansi ");
            foreach (string l in Document().Lines) { foreach (char c in l) rtf.Append(c == '\\' || c == '{' || c == '}' ? "\\" + c : c > 127 ? "\\u" + (int)c + "?" : c == '\t' ? "\\tab " : c.ToString()); rtf.Append("\\par "); }
            byte[] b = Encoding.ASCII.GetBytes(rtf.Append("}").ToString());
            stream.Write(b, 0, b.Length);
        }
        PrintingSystemBase Document() { if (PrintingSystem.Lines.Count == 0) CreateDocument(); return PrintingSystem; }
        static void Copy(string file, Stream stream) { byte[] b = File.ReadAllBytes(file); File.Delete(file); stream.Write(b, 0, b.Length); }
    }
    public class Link : LinkBase { }

    public class PrintableComponentLink : Link
    {
        public PrintableComponentLink() { }
        public PrintableComponentLink(PrintingSystemBase ps) { PrintingSystem = ps; }
        public object Component { get; set; }
        /// <summary>
        /// The content is text lines taken from the component's data source, text or chart lines,
        /// not the printable layout that DevExpress produces for the component.
        /// </summary>
        internal override IEnumerable<string> Content() { return TextPrint.LinesOf(Component); }
    }

    // The lines a component prints: the rows of its data source, tab-separated, under a heading of column names.
    internal static class TextPrint
    {
        internal static IEnumerable<string> LinesOf(object component)
        {
            if (component == null) yield break;
            if (component is XtraCharts.ChartControl chart) { foreach (var l in chart.Lines()) yield return l; yield break; }
            if (component is XtraRichEdit.RichEditDocumentServer server) { foreach (var l in server.Text.Replace("\r\n", "\n").Split('\n')) yield return l; yield break; }
            var prop = component.GetType().GetProperty("DataSource");
            object ds = prop != null ? prop.GetValue(component, null) : null;
            var dm = component.GetType().GetProperty("DataMember");
            if (ds is DataSet set) ds = set.Tables.Count == 0 ? null : dm != null && set.Tables.Contains((string)dm.GetValue(component, null) ?? "") ? set.Tables[(string)dm.GetValue(component, null)] : set.Tables[0];
            if (ds is DataTable table) ds = table.DefaultView;
            if (ds is DataView view)
            {
                yield return string.Join("\t", view.Table.Columns.Cast<DataColumn>().Select(c => c.Caption));
                foreach (DataRowView r in view) yield return string.Join("\t", r.Row.ItemArray.Select(v => Convert.ToString(v)));
            }
            else if (ds is IEnumerable list && !(ds is string)) { foreach (var o in list) yield return Convert.ToString(o); }
            else if (component is Control c && !string.IsNullOrEmpty(c.Text)) foreach (var l in c.Text.Replace("\r\n", "\n").Split('\n')) yield return l;
        }

        internal static PrintDocument Document(string text)
        {
            var lines = (text ?? "").Replace("\r\n", "\n").Split('\n'); int next = 0;
            var doc = new PrintDocument();
            doc.PrintPage += (s, e) =>
            {
                using (var f = new Font("Arial", 10))
                {
                    float y = e.MarginBounds.Top, h = f.GetHeight(e.Graphics);
                    while (next < lines.Length && y + h <= e.MarginBounds.Bottom) { e.Graphics.DrawString(lines[next++].Replace("\t", "    "), f, Brushes.Black, e.MarginBounds.Left, y); y += h; }
                    e.HasMorePages = next < lines.Length;
                    if (!e.HasMorePages) next = 0;
                }
            };
            return doc;
        }

        internal static void Print(string text) { using (var d = Document(text)) d.Print(); }

        internal static void Preview(string text, IWin32Window owner)
        {
            using (var d = Document(text)) using (var dlg = new PrintPreviewDialog { Document = d }) dlg.ShowDialog(owner);
        }
    }
}

namespace DevExpress.XtraPrinting.Preview
{
    public class PrintControl : Control { public bool ShowPageMargins { get; set; } = true; }

    public class PrintPreviewFormExBase : XtraEditors.XtraForm
    {
        readonly TextBox view = new TextBox { Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, WordWrap = false, Dock = DockStyle.Fill, Font = new Font(FontFamily.GenericMonospace, 9f) };
        internal PrintPreviewFormExBase(PrintingSystem ps)
        {
            PrintingSystem = ps; Text = "Print Preview"; Size = new Size(800, 600);
            var bar = new ToolStrip();
            // Print sends the text straight to the default printer with no print dialog.
            bar.Items.Add("Print", null, (s, e) => TextPrint.Print(view.Text));
            bar.Items.Add("Export PDF", null, (s, e) => { using (var d = new SaveFileDialog { Filter = "PDF Files|*.pdf" }) if (d.ShowDialog(this) == DialogResult.OK) ps.ExportToPdf(d.FileName); });
            bar.Items.Add("Close", null, (s, e) => Close());
            Controls.Add(view); Controls.Add(PrintControl); Controls.Add(bar);
        }
        public PrintingSystem PrintingSystem { get; }
        public PrintControl PrintControl { get; } = new PrintControl { Visible = false };
        protected override void OnShown(EventArgs e) { view.Text = string.Join("\r\n", PrintingSystem.Lines); base.OnShown(e); }
    }
    public class PrintPreviewFormEx : PrintPreviewFormExBase { internal PrintPreviewFormEx(PrintingSystem ps) : base(ps) { } }
}

namespace DevExpress.XtraPrintingLinks
{
    public class CompositeLink : XtraPrinting.LinkBase
    {
        public CompositeLink() { }
        public CompositeLink(XtraPrinting.PrintingSystemBase ps) { PrintingSystem = ps; }
        public List<XtraPrinting.LinkBase> Links { get; } = new List<XtraPrinting.LinkBase>();
        internal override IEnumerable<string> Content() { return Links.SelectMany(l => l.Content().Concat(new[] { "" })); }
        public int BreakSpace { get; set; }
    }
}
