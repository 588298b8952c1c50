// Stand-in for DevExpress's WinForms library: the PDF viewer control (showing a document's text), its bars, find window and events.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using DevExpress.Office.Utils;
using DevExpress.Pdf;
using DevExpress.XtraBars;

namespace DevExpress.Pdf
{
    public class PdfPasswordRequestedEventArgs : EventArgs { }
    public delegate void PdfPasswordRequestedEventHandler(object sender, PdfPasswordRequestedEventArgs e);
    public class PdfTextSearchParameters { public bool CaseSensitive { get; set; } public bool WholeWords { get; set; } }

    // Page count and the text of (plain or Flate-compressed) content streams of a PDF file.
    internal static class PdfText
    {
        internal static int Pages(string raw) { return Regex.Matches(raw, @"/Type\s*/Page[^s]").Count; }

        internal static string Extract(byte[] pdf, string raw)
        {
            var sb = new StringBuilder();
            foreach (Match m in Regex.Matches(raw, @"stream\r?\n"))
            {
                int start = m.Index + m.Length, end = raw.IndexOf("endstream", start, StringComparison.Ordinal);
                if (end < 0) continue;
                string dict = raw.Substring(Math.Max(0, m.Index - 300), Math.Min(300, m.Index));
                string content;
                try
                {
                    if (dict.Contains("/FlateDecode"))
                        using (var d = new DeflateStream(new MemoryStream(pdf, start + 2, Math.Max(0, end - start - 2)), CompressionMode.Decompress))
                        using (var r = new StreamReader(d, Encoding.GetEncoding(1252))) content = r.ReadToEnd();
                    else content = raw.Substring(start, end - start);
                }
                catch (InvalidDataException) { continue; }
                foreach (Match t in Regex.Matches(content, @"\((?<s>(?:\\.|[^\\)])*)\)\s*(?:Tj|')|\[(?<a>[^\]]*)\]\s*TJ|(?<n>T\*|ET)"))
                {
                    if (t.Groups["n"].Success) { sb.AppendLine(); continue; }
                    if (t.Value.EndsWith("'")) sb.AppendLine();
                    string s = t.Groups["s"].Success ? t.Groups["s"].Value : string.Concat(Regex.Matches(t.Groups["a"].Value, @"\(((?:\\.|[^\\)])*)\)").Cast<Match>().Select(x => x.Groups[1].Value));
                    sb.Append(Regex.Replace(s, @"\\(.)", "$1"));
                }
            }
            return Regex.Replace(sb.ToString(), @"(\r\n){3,}", "\r\n\r\n").Trim();
        }
    }
}

namespace DevExpress.XtraPdfViewer
{


    public enum PdfZoomMode { Custom, ActualSize, PageLevel, FitToWidth, FitToVisible }
    public enum PdfCursorMode { SelectTool, HandTool, MarqueeZoom, Custom }
    public enum PdfNavigationPanePageVisibility { Default, None, Bookmarks, Thumbnails, Attachments }
    public enum PdfPopupMenuKind { PageContent, BookmarkTree, ThumbnailView, AttachmentView }

    public class PdfPopupMenuShowingEventArgs : EventArgs
    {
        public PdfPopupMenuKind PopupMenuKind { get; internal set; }
        public List<BarItemLink> ItemLinks { get; } = new List<BarItemLink>();
    }
    public delegate void PdfPopupMenuShowingEventHandler(object sender, PdfPopupMenuShowingEventArgs e);
    public class PdfDocumentClosingEventArgs : CancelEventArgs { }
    public delegate void PdfDocumentClosingEventHandler(object sender, PdfDocumentClosingEventArgs e);
    public class PdfZoomChangedEventArgs : EventArgs { public float ZoomFactor { get; internal set; } public PdfZoomMode ZoomMode { get; internal set; } }
    public delegate void PdfZoomChangedEventHandler(object sender, PdfZoomChangedEventArgs e);
    public class PdfFindDialogOptions { public bool CaseSensitive { get; set; } public bool WholeWords { get; set; } }

    public class PdfViewer : Control
    {
        /// <summary>
        /// The viewer shows only the text pulled from content streams in a rich text box, not
        /// rendered pages as the DevExpress viewer does.
        /// </summary>
        readonly RichTextBox view = new RichTextBox { ReadOnly = true, Dock = DockStyle.Fill, BorderStyle = BorderStyle.None, BackColor = Color.White };
        byte[] bytes; PdfZoomMode zoomMode = PdfZoomMode.FitToWidth;

        public PdfViewer()
        {
            Controls.Add(view);
            view.MouseUp += (s, e) => { if (e.Button == MouseButtons.Right) PopupMenuShowing?.Invoke(this, new PdfPopupMenuShowingEventArgs()); };
            view.KeyDown += (s, e) => OnKeyDown(e);
        }

        public event PdfPopupMenuShowingEventHandler PopupMenuShowing;
        public event PdfDocumentClosingEventHandler DocumentClosing;
        public event PdfPasswordRequestedEventHandler PasswordRequested;
        public event PdfZoomChangedEventHandler ZoomChanged;

        public bool DetachStreamAfterLoadComplete { get; set; }
        public object MenuManager { get; set; }
        public PdfNavigationPanePageVisibility NavigationPanePageVisibility { get; set; }
        public int PasswordAttemptsLimit { get; set; } = 3;
        public PdfCursorMode CursorMode { get; set; }
        public PdfFindDialogOptions FindDialogOptions { get; } = new PdfFindDialogOptions();
        public bool IsDocumentOpened => bytes != null;
        public int PageCount { get; private set; }
        public float RotationAngle { get; set; }
        /// <summary>
        /// Sets the text box zoom to value / 100 (for example, 150 gives 1.5) with a floor of 0.1,
        /// and raises ZoomChanged with the value as given.
        /// </summary>
        public float ZoomFactor { get { return view.ZoomFactor * 100f; } set { view.ZoomFactor = Math.Max(0.1f, value / 100f); ZoomChanged?.Invoke(this, new PdfZoomChangedEventArgs { ZoomFactor = value, ZoomMode = zoomMode }); } }
        public PdfZoomMode ZoomMode
        {
            get { return zoomMode; }
            // Setting the mode only stores it and raises ZoomChanged. The displayed zoom is left
            // as it was, whereas DevExpress refits the page to the chosen mode.
            set { zoomMode = value; ZoomChanged?.Invoke(this, new PdfZoomChangedEventArgs { ZoomFactor = ZoomFactor, ZoomMode = value }); }
        }

        public void LoadDocument(string path) { Open(File.ReadAllBytes(path), path); }
        public void LoadDocument(Stream stream) { Open(TextConvert.ReadAll(stream), null); }

        void Open(byte[] data, string name)
        {
            CloseDocument();
            string raw = Encoding.GetEncoding(1252).GetString(data);
            if (!raw.StartsWith("%PDF")) throw new InvalidDataException("The file is not a PDF document.");
            // PasswordRequested is raised with arguments that carry no password, and the document
            // still opens without decryption. PasswordAttemptsLimit is not used, unlike in
            // DevExpress, where the handler supplies the password.
            if (raw.Contains("/Encrypt")) PasswordRequested?.Invoke(this, new PdfPasswordRequestedEventArgs());
            bytes = data; PageCount = PdfText.Pages(raw);
            view.Text = PdfText.Extract(data, raw);
        }

        public void CloseDocument()
        {
            if (bytes == null) return;
            var e = new PdfDocumentClosingEventArgs();
            DocumentClosing?.Invoke(this, e);
            if (e.Cancel) return;
            bytes = null; PageCount = 0; view.Clear();
        }

        public void SaveDocument(string path) { if (bytes != null) File.WriteAllBytes(path, bytes); }
        public void Print() { if (bytes != null) XtraPrinting.TextPrint.Print(view.Text); }

        /// <summary>
        /// Returns a bool in this stub, whereas DevExpress returns a search result object. The
        /// search starts after the current selection and wraps once to the start.
        /// </summary>
        public bool FindText(string text, PdfTextSearchParameters parameters)
        {
            if (string.IsNullOrEmpty(text)) return false;
            var opts = (parameters != null && parameters.CaseSensitive ? RichTextBoxFinds.MatchCase : 0) | (parameters != null && parameters.WholeWords ? RichTextBoxFinds.WholeWord : 0);
            int i = view.Find(text, Math.Min(view.TextLength, view.SelectionStart + view.SelectionLength), opts);
            if (i < 0) i = view.Find(text, 0, opts);
            if (i >= 0) view.ScrollToCaret();
            return i >= 0;
        }

        internal Native.PdfFindToolWindow FindWindow;
        internal void ShowFindDialog() { (FindWindow ?? new Native.PdfFindToolWindow(this)).ShowToolWindow(); }
        public void HideFindDialog() { FindWindow?.HideToolWindow(); }
    }
}

namespace DevExpress.XtraPdfViewer.FindControl
{
    public class PdfFindControl : UserControl
    {
        internal readonly TextBox Box = new TextBox { Width = 180, Location = new Point(40, 8) };
        internal PdfFindControl(PdfViewer viewer)
        {
            var row = new Panel { Dock = DockStyle.Fill };
            var next = new Button { Text = "Next", Location = new Point(226, 6), Width = 60 };
            next.Click += (s, e) => viewer.FindText(Box.Text, new DevExpress.Pdf.PdfTextSearchParameters { CaseSensitive = viewer.FindDialogOptions.CaseSensitive, WholeWords = viewer.FindDialogOptions.WholeWords });
            row.Controls.Add(new Label { Text = "Find:", Location = new Point(4, 11), AutoSize = true });
            row.Controls.Add(Box); row.Controls.Add(next);
            Controls.Add(row); Size = new Size(300, 36);
        }
    }
}

namespace DevExpress.XtraPdfViewer.Native
{
    public class PdfFindToolWindow
    {
        readonly PdfViewer viewer; Form form;
        public PdfFindToolWindow(PdfViewer viewer) { this.viewer = viewer; Content = new FindControl.PdfFindControl(viewer); viewer.FindWindow = this; }
        public Control Content { get; }
        public void ShowToolWindow()
        {
            if (form == null || form.IsDisposed)
            {
                form = new Form { Text = "Find", FormBorderStyle = FormBorderStyle.FixedToolWindow, ClientSize = Content.Size, StartPosition = FormStartPosition.CenterParent, ShowInTaskbar = false };
                form.FormClosing += (s, e) => { if (e.CloseReason == CloseReason.UserClosing) { e.Cancel = true; form.Hide(); } };
                form.Controls.Add(Content);
            }
            form.Show(viewer.FindForm());
        }
        public bool Visible => form != null && !form.IsDisposed && form.Visible;
        public void HideToolWindow() { form?.Hide(); }
        public void HideToolWindow(bool immediately) { form?.Hide(); }
    }
}

namespace DevExpress.XtraPdfViewer.Commands
{
    public class PdfFindTextCommand
    {
        readonly PdfViewer viewer;
        public PdfFindTextCommand(PdfViewer viewer) { this.viewer = viewer; }
        public void Execute() { viewer.ShowFindDialog(); }
    }
}

namespace DevExpress.XtraPdfViewer.Bars
{
    public class PdfZoomOutBarItem : BarButtonItem { }
    public class PdfZoomInBarItem : BarButtonItem { }
    public class PdfPreviousPageBarItem : BarButtonItem { }
    public class PdfNextPageBarItem : BarButtonItem { }
    public class PdfFindTextBarItem : BarButtonItem { }
    public class PdfSetPageNumberBarItem : BarEditItem { }
    public class PdfExactZoomListBarSubItem : BarSubItem { }
    public class PdfZoomCheckItem : BarCheckItem { internal virtual float Zoom => 100f; }
    public class PdfZoom10CheckItem : PdfZoomCheckItem { internal override float Zoom => 10f; }
    public class PdfZoom25CheckItem : PdfZoomCheckItem { internal override float Zoom => 25f; }
    public class PdfZoom50CheckItem : PdfZoomCheckItem { internal override float Zoom => 50f; }
    public class PdfZoom75CheckItem : PdfZoomCheckItem { internal override float Zoom => 75f; }
    public class PdfZoom100CheckItem : PdfZoomCheckItem { }
    public class PdfZoom125CheckItem : PdfZoomCheckItem { internal override float Zoom => 125f; }
    public class PdfZoom150CheckItem : PdfZoomCheckItem { internal override float Zoom => 150f; }
    public class PdfZoom200CheckItem : PdfZoomCheckItem { internal override float Zoom => 200f; }
    public class PdfZoom400CheckItem : PdfZoomCheckItem { internal override float Zoom => 400f; }
    public class PdfZoom500CheckItem : PdfZoomCheckItem { internal override float Zoom => 500f; }
    public class PdfSetZoomModeCheckItem : BarCheckItem { internal virtual PdfZoomMode Mode => PdfZoomMode.ActualSize; }
    public class PdfSetActualSizeZoomModeCheckItem : PdfSetZoomModeCheckItem { }
    public class PdfSetPageLevelZoomModeCheckItem : PdfSetZoomModeCheckItem { internal override PdfZoomMode Mode => PdfZoomMode.PageLevel; }
    public class PdfSetFitWidthZoomModeCheckItem : PdfSetZoomModeCheckItem { internal override PdfZoomMode Mode => PdfZoomMode.FitToWidth; }
    public class PdfSetFitVisibleZoomModeCheckItem : PdfSetZoomModeCheckItem { internal override PdfZoomMode Mode => PdfZoomMode.FitToVisible; }

    public class PdfCommandBar : Bar { public PdfViewer Control { get; set; } }

    // Runs the commands of the items it holds on its viewer.
    public class PdfBarController : Component, ISupportInitialize
    {
        public PdfBarController() { BarItems = new XtraRichEdit.UI.BarItemCollection(Run); }
        public PdfViewer Control { get; set; }
        public XtraRichEdit.UI.BarItemCollection BarItems { get; }
        public void BeginInit() { }
        public void EndInit() { }

        void Run(BarItem item)
        {
            var v = Control;
            if (v == null) return;
            if (item is PdfZoomCheckItem z) v.ZoomFactor = z.Zoom;
            else if (item is PdfSetZoomModeCheckItem m) v.ZoomMode = m.Mode;
            else if (item is PdfZoomInBarItem) v.ZoomFactor += 10f;
            else if (item is PdfZoomOutBarItem) v.ZoomFactor -= 10f;
            else if (item is PdfFindTextBarItem) v.ShowFindDialog();
        }
    }
}
