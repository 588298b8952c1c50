// Stand-in for GdPicture.NET 10's GdViewer: a Windows Forms control that shows an image, a TIFF's
// pages or a PDF's pages (rendered by the stand-in's GdPicturePDF), with paging, zoom, rotation, area
// selection, regions and printing. PDF text search and text areas find nothing (no text layout here).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Windows.Forms;
using PdfSharp.Pdf;
using PdfSharp.Pdf.IO;

namespace GdPicture10
{
    public delegate void PageDisplayedEventHandler();

    public class GdViewer : UserControl
    {
        private readonly List<Bitmap> pages = new List<Bitmap>();
        private int current;                      // zero-based
        private int displayedImageID;             // the GdPicture image shown, when shown by id
        private readonly List<RectangleF> regions = new List<RectangleF>();
        private Rectangle selection = Rectangle.Empty;   // document pixels
        private Point dragStart;
        private bool dragging;
        private string printName = "";
        internal string LicenseKey;

        public event PageDisplayedEventHandler PageDisplayed;

        public GdViewer()
        {
            DoubleBuffered = true;
            AutoScroll = true;
            BackColor = Color.Silver;
        }

        public void SetLicenseNumber(string licenseKey) { LicenseKey = licenseKey; }

        // ---- designer and display settings ----
        public bool AllowDropFile { get; set; }
        /// <summary>
        /// These settings are only stored. Of them, this control reads only DisplayQuality,
        /// EnableMouseWheel, MouseMode, MouseWheelMode, RectBorderColor, RectBorderSize and
        /// ZoomStep; in the library the others also change display and input.
        /// MouseButtonForMouseMode is never read: selection and panning always use the left button.
        /// </summary>
        public bool AnimateGIF { get; set; }
        public bool AnnotationDropShadow { get; set; }
        public bool ContinuousViewMode { get; set; }
        public DisplayQuality DisplayQuality { get; set; } = DisplayQuality.DisplayQualityAutomatic;
        public bool DisplayQualityAuto { get; set; }
        public ViewerDocumentAlignment DocumentAlignment { get; set; } = ViewerDocumentAlignment.DocumentAlignmentMiddleCenter;
        public ViewerDocumentPosition DocumentPosition { get; set; } = ViewerDocumentPosition.DocumentPositionMiddleCenter;
        public bool EnabledProgressBar { get; set; }
        public bool EnableICM { get; set; }
        public bool EnableMenu { get; set; }
        public bool EnableMouseWheel { get; set; } = true;
        public bool ForceScrollBars { get; set; }
        public bool ForceTemporaryModeForImage { get; set; }
        public bool ForceTemporaryModeForPDF { get; set; }
        public float Gamma { get; set; } = 1f;
        public bool HQAnnotationRendering { get; set; }
        public bool IgnoreDocumentResolution { get; set; }
        public bool KeepDocumentPosition { get; set; }
        public bool LockViewer { get; set; }
        public int MagnifierHeight { get; set; }
        public int MagnifierWidth { get; set; }
        public float MagnifierZoomX { get; set; }
        public float MagnifierZoomY { get; set; }
        public MouseButton MouseButtonForMouseMode { get; set; } = MouseButton.MouseButtonLeft;
        public ViewerMouseMode MouseMode { get; set; }
        public ViewerMouseWheelMode MouseWheelMode { get; set; }
        public bool OptimizeDrawingSpeed { get; set; }
        public bool PdfDisplayFormField { get; set; }
        public bool PdfEnableFileLinks { get; set; }
        public bool PdfEnableLinks { get; set; }
        public bool PdfShowDialogForPassword { get; set; }
        public bool PdfVerifyDigitalCertificates { get; set; }
        public Color RectBorderColor { get; set; } = Color.Black;
        public int RectBorderSize { get; set; } = 1;
        public bool RectIsEditable { get; set; }
        public bool RegionsAreEditable { get; set; }
        public bool ScrollBars { get; set; } = true;
        public short ScrollLargeChange { get; set; } = 50;
        public short ScrollSmallChange { get; set; } = 1;
        public bool SilentMode { get; set; }
        public bool ZoomCenterAtMousePosition { get; set; }
        public int ZoomStep { get; set; } = 25;

        private double zoom = 1.0;
        private ViewerZoomMode zoomMode = ViewerZoomMode.ZoomMode100;
        public double Zoom { get { return EffectiveZoom(); } set { zoom = value <= 0 ? 0.001 : value; zoomMode = ViewerZoomMode.ZoomModeCustom; Redraw(); } }
        public ViewerZoomMode ZoomMode { get { return zoomMode; } set { zoomMode = value; if (value == ViewerZoomMode.ZoomMode100) zoom = 1; Redraw(); } }

        // The context-menu entries of the library: the stand-in has no menu to trim.
        public void RemoveItemMenu(int itemIndex) { }

        // ---- documents ----

        public int PageCount { get { return pages.Count; } }
        public int CurrentPage { get { return pages.Count == 0 ? 0 : current + 1; } }

        private void Show(IEnumerable<Bitmap> newPages, int imageID)
        {
            CloseDocument();
            pages.AddRange(newPages);
            displayedImageID = imageID;
            current = 0;
            DisplayPage(1);
        }

        public GdPictureStatus DisplayFromFile(string filePath)
        {
            if (!File.Exists(filePath)) return GdPictureStatus.FileNotFound;
            using (var fs = File.OpenRead(filePath)) return DisplayFromStream(fs);
        }

        public GdPictureStatus DisplayFromStream(Stream stream)
        {
            try
            {
                var ms = new MemoryStream(); stream.Position = 0; stream.CopyTo(ms); ms.Position = 0;
                var head = new byte[4]; ms.Read(head, 0, 4); ms.Position = 0;
                if (head[0] == '%' && head[1] == 'P' && head[2] == 'D' && head[3] == 'F')
                {
                    var list = new List<Bitmap>();
                    using (var doc = PdfReader.Open(ms, PdfDocumentOpenMode.Import))
                        foreach (PdfPage p in doc.Pages) list.Add(GdPicturePDF.RenderPage(p, 96));
                    Show(list, 0);
                }
                else Show(ImageStore.Load(ms).Pages, 0);
                return GdPictureStatus.OK;
            }
            catch (Exception) { return GdPictureStatus.UnsupportedImageFormat; }
        }

        public GdPictureStatus DisplayFromGdPictureImage(int imageID)
        {
            var s = ImageStore.Get(imageID);
            if (s == null) return GdPictureStatus.InvalidParameter;
            var list = new List<Bitmap>();
            foreach (var p in s.Pages) list.Add(ImageStore.Copy(p));
            Show(list, imageID);
            return GdPictureStatus.OK;
        }

        public void CloseDocument()
        {
            foreach (var p in pages) p.Dispose();
            pages.Clear(); regions.Clear(); selection = Rectangle.Empty;
            current = 0; displayedImageID = 0;
            Redraw();
        }

        public void Clear() { CloseDocument(); }

        public GdPictureStatus DisplayPage(int page)
        {
            if (page < 1 || page > pages.Count) return GdPictureStatus.InvalidParameter;
            current = page - 1;
            Redraw();
            PageDisplayed?.Invoke();
            return GdPictureStatus.OK;
        }

        public GdPictureStatus DisplayFirstPage() { return DisplayPage(1); }
        public GdPictureStatus DisplayLastPage() { return DisplayPage(pages.Count); }
        public GdPictureStatus DisplayNextPage() { return DisplayPage(current + 2); }
        public GdPictureStatus DisplayPreviousPage() { return DisplayPage(current); }

        public GdPictureStatus Rotate(RotateFlipType rotation)
        {
            if (pages.Count == 0) return GdPictureStatus.WrongState;
            pages[current].RotateFlip(rotation);
            Redraw();
            return GdPictureStatus.OK;
        }

        public int GetPageThumbnail(int width, int height, int page, Color backColor)
        {
            if (page < 1 || page > pages.Count || width <= 0 || height <= 0) return 0;
            return ImageStore.Add(GdPictureImaging.Thumbnail(pages[page - 1], width, height, backColor));
        }

        // The shown pages are written as a PDF of image pages.
        public GdPictureStatus SaveDocumentToPDF(string filePath)
        {
            if (pages.Count == 0) return GdPictureStatus.WrongState;
            var pdf = new GdPicturePDF();
            pdf.NewPDF();
            foreach (var p in pages) pdf.AddPage(p);
            var st = pdf.SaveToFile(filePath);
            pdf.CloseDocument();
            return st;
        }

        // No text layout is kept for rendered PDF pages, so no text is found.
        public bool PdfSearchText(int page, string text, int occurrence, bool caseSensitive, ref float left, ref float top, ref float width, ref float height) { return false; }
        public string PdfGetPageTextArea(int page, float left, float top, float width, float height) { return ""; }

        // ---- zoom ----

        public void ZoomIN() { zoom = EffectiveZoom() * (1 + ZoomStep / 100.0); zoomMode = ViewerZoomMode.ZoomModeCustom; Redraw(); }
        public void ZoomOUT() { zoom = EffectiveZoom() / (1 + ZoomStep / 100.0); zoomMode = ViewerZoomMode.ZoomModeCustom; Redraw(); }

        private double EffectiveZoom()
        {
            if (pages.Count == 0) return zoom;
            var p = pages[current];
            switch (zoomMode)
            {
                case ViewerZoomMode.ZoomMode100: return 1;
                case ViewerZoomMode.ZoomModeFitToViewer: return Math.Min((double)ClientSize.Width / p.Width, (double)ClientSize.Height / p.Height);
                case ViewerZoomMode.ZoomModeWidthViewer: return (double)ClientSize.Width / p.Width;
                case ViewerZoomMode.ZoomModeHeightViewer: return (double)ClientSize.Height / p.Height;
                default: return zoom;
            }
        }

        // ---- selection rectangle and regions (document pixels; inches use the page's resolution) ----

        public void GetRectCoordinatesOnDocument(ref int left, ref int top, ref int width, ref int height)
        {
            left = selection.X; top = selection.Y; width = selection.Width; height = selection.Height;
        }

        public void GetRectCoordinatesOnDocumentInches(ref float left, ref float top, ref float width, ref float height)
        {
            float dx = DpiX(), dy = DpiY();
            left = selection.X / dx; top = selection.Y / dy; width = selection.Width / dx; height = selection.Height / dy;
        }

        public void SetRectCoordinatesOnDocumentInches(float left, float top, float width, float height)
        {
            float dx = DpiX(), dy = DpiY();
            selection = new Rectangle((int)(left * dx), (int)(top * dy), (int)(width * dx), (int)(height * dy));
            Redraw();
        }

        public void SetRectCoordinatesOnDocument(int left, int top, int width, int height) { selection = new Rectangle(left, top, width, height); Redraw(); }

        public void ClearRect() { selection = Rectangle.Empty; Redraw(); }

        public void CenterOnRect()
        {
            if (selection.IsEmpty) return;
            double z = EffectiveZoom();
            AutoScrollPosition = new Point((int)((selection.X + selection.Width / 2) * z - ClientSize.Width / 2), (int)((selection.Y + selection.Height / 2) * z - ClientSize.Height / 2));
        }

        public int AddRegionInches(string name, float left, float top, float width, float height, ForegroundMixMode mixMode, Color color)
        {
            // name, mixMode and color are ignored in this stub: every region is painted
            // translucent yellow in OnPaint. In the library the region takes the given colour and
            // mix mode.
            regions.Add(new RectangleF(left * DpiX(), top * DpiY(), width * DpiX(), height * DpiY()));
            Redraw();
            return regions.Count;
        }

        public void RemoveAllRegions() { regions.Clear(); Redraw(); }

        public Color ARGB(int alpha, int red, int green, int blue) { return Color.FromArgb(alpha, red, green, blue); }

        private float DpiX() { return pages.Count == 0 || pages[current].HorizontalResolution <= 0 ? 96 : pages[current].HorizontalResolution; }
        private float DpiY() { return pages.Count == 0 || pages[current].VerticalResolution <= 0 ? 96 : pages[current].VerticalResolution; }

        // ---- printing ----

        public void PrintSetDocumentName(string documentName) { printName = documentName ?? ""; }

        public void PrintDialogFit(IWin32Window owner = null)
        {
            if (pages.Count == 0) return;
            using (var pd = new PrintDocument())
            using (var dlg = new PrintDialog { Document = pd, AllowSomePages = false })
            {
                pd.DocumentName = printName;
                int next = 0;
                pd.PrintPage += (s, e) =>
                {
                    var p = pages[next];
                    var b = e.MarginBounds;
                    double scale = Math.Min((double)b.Width / p.Width, (double)b.Height / p.Height);
                    e.Graphics.DrawImage(p, b.X, b.Y, (int)(p.Width * scale), (int)(p.Height * scale));
                    next++;
                    e.HasMorePages = next < pages.Count;
                };
                if (dlg.ShowDialog(owner) == DialogResult.OK) pd.Print();
            }
        }

        // ---- drawing and mouse ----

        public void Redraw()
        {
            if (pages.Count > 0)
            {
                double z = EffectiveZoom();
                AutoScrollMinSize = zoomMode == ViewerZoomMode.ZoomModeFitToViewer ? Size.Empty : new Size((int)(pages[current].Width * z), (int)(pages[current].Height * z));
            }
            else AutoScrollMinSize = Size.Empty;
            Invalidate();
        }

        private Rectangle PageRect()
        {
            var p = pages[current];
            double z = EffectiveZoom();
            int w = (int)(p.Width * z), h = (int)(p.Height * z);
            int x = w < ClientSize.Width ? (ClientSize.Width - w) / 2 : AutoScrollPosition.X;
            int y = h < ClientSize.Height ? (ClientSize.Height - h) / 2 : AutoScrollPosition.Y;
            return new Rectangle(x, y, w, h);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            if (pages.Count > 0)
            {
                var r = PageRect();
                double z = EffectiveZoom();
                e.Graphics.InterpolationMode = DisplayQuality == DisplayQuality.DisplayQualityLow
                    ? System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor : System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
                e.Graphics.DrawImage(pages[current], r);
                using (var brush = new SolidBrush(Color.FromArgb(80, Color.Yellow)))
                    foreach (var g in regions)
                        e.Graphics.FillRectangle(brush, r.X + (float)(g.X * z), r.Y + (float)(g.Y * z), (float)(g.Width * z), (float)(g.Height * z));
                if (!selection.IsEmpty)
                    using (var pen = new Pen(RectBorderColor, RectBorderSize))
                        e.Graphics.DrawRectangle(pen, r.X + (int)(selection.X * z), r.Y + (int)(selection.Y * z), (int)(selection.Width * z), (int)(selection.Height * z));
            }
            base.OnPaint(e);
        }

        private Point ToDocument(Point client)
        {
            var r = PageRect(); double z = EffectiveZoom();
            return new Point((int)((client.X - r.X) / z), (int)((client.Y - r.Y) / z));
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            if (pages.Count > 0 && e.Button == MouseButtons.Left && MouseMode == ViewerMouseMode.MouseModeAreaSelection)
            {
                dragging = true; dragStart = ToDocument(e.Location); selection = Rectangle.Empty;
            }
            else if (pages.Count > 0 && e.Button == MouseButtons.Left && MouseMode == ViewerMouseMode.MouseModePan)
            {
                dragging = true; dragStart = e.Location;
            }
            base.OnMouseDown(e);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            if (dragging && MouseMode == ViewerMouseMode.MouseModeAreaSelection)
            {
                var p = ToDocument(e.Location);
                selection = Rectangle.FromLTRB(Math.Min(p.X, dragStart.X), Math.Min(p.Y, dragStart.Y), Math.Max(p.X, dragStart.X), Math.Max(p.Y, dragStart.Y));
                Invalidate();
            }
            else if (dragging && MouseMode == ViewerMouseMode.MouseModePan)
            {
                var pos = AutoScrollPosition;
                AutoScrollPosition = new Point(-pos.X - (e.X - dragStart.X), -pos.Y - (e.Y - dragStart.Y));
                dragStart = e.Location;
            }
            base.OnMouseMove(e);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            dragging = false;
            base.OnMouseUp(e);
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            if (EnableMouseWheel && pages.Count > 0)
            {
                if (MouseWheelMode == ViewerMouseWheelMode.MouseWheelModeZoom) { if (e.Delta > 0) ZoomIN(); else ZoomOUT(); return; }
                if (MouseWheelMode == ViewerMouseWheelMode.MouseWheelModeChangePage) { if (e.Delta > 0) DisplayPreviousPage(); else DisplayNextPage(); return; }
            }
            base.OnMouseWheel(e);
        }

        protected override void OnResize(EventArgs e) { base.OnResize(e); Redraw(); }

        protected override void Dispose(bool disposing)
        {
            if (disposing) foreach (var p in pages) p.Dispose();
            base.Dispose(disposing);
        }
    }
}
