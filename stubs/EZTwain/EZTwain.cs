// Stand-in for EZTwain (the scanning, image-file and OCR library that 042's OCR server calls as
// EZTwain.X). Image files are read through System.Drawing (a "DIB" is a page held here under a handle),
// OCR is handed on to Debian's tesseract-ocr command-line program (text and a searchable PDF page per
// recognised page), and the multipage PDF is put together with PDFsharp: a recognised page as tesseract
// made it (image with its text), any other page as the image alone. Without the tesseract program the OCR
// engine reports itself unavailable.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using PdfSharp.Drawing;
using PdfSharp.Pdf;
using PdfSharp.Pdf.IO;

public static class EZTwain
{
    static readonly Dictionary<long, Bitmap> dibs = new Dictionary<long, Bitmap>();
    static long nextDib = 1;
    static string ocrPdf;          // tesseract's page of the last recognised DIB
    static long ocrDib;
    static bool writeText;         // OCR_WriteTextToPDF was called for the last recognised DIB
    static bool append;
    static string multipageFile;
    static PdfDocument multipage;

    public static void SetAppTitle(string title) { }
    public static void SetApplicationKey(int key) { }
    public static void LogFile(int level) { }
    public static void SuppressErrorMessages(bool suppress) { }

    static string Tesseract()
    {
        foreach (var dir in (Environment.GetEnvironmentVariable("PATH") ?? "").Split(Path.PathSeparator))
            if (dir.Length > 0 && File.Exists(Path.Combine(dir, "tesseract"))) return Path.Combine(dir, "tesseract");
        return null;
    }

    public static bool OCR_IsAvailable() => Tesseract() != null;
    public static bool OCR_IsEngineAvailable(int engine) => Tesseract() != null;
    public static int OCR_SelectEngine(int engine) => Tesseract() != null ? 1 : 0;
    public static void OCR_SetEngineKey(string key) { }

    // Recognises the page's text; returns its length (0 when nothing was read or no engine is there).
    public static int OCR_RecognizeDib(IntPtr hdib)
    {
        Bitmap bmp; writeText = false; ocrPdf = null;
        if (!dibs.TryGetValue(hdib.ToInt64(), out bmp) || Tesseract() == null) return 0;
        string b = Path.Combine(Path.GetTempPath(), "eztwain-ocr-" + Guid.NewGuid().ToString("N"));
        bmp.Save(b + ".png", ImageFormat.Png);
        var psi = new ProcessStartInfo(Tesseract(), "\"" + b + ".png\" \"" + b + "\" pdf txt") { UseShellExecute = false, RedirectStandardError = true, RedirectStandardOutput = true, CreateNoWindow = true };
        using (var p = Process.Start(psi)) { p.StandardError.ReadToEnd(); p.WaitForExit(); }
        File.Delete(b + ".png");
        if (!File.Exists(b + ".txt")) return 0;
        string text = File.ReadAllText(b + ".txt").Trim();
        File.Delete(b + ".txt");
        if (text.Length == 0 || !File.Exists(b + ".pdf")) { if (File.Exists(b + ".pdf")) File.Delete(b + ".pdf"); return 0; }
        ocrPdf = b + ".pdf"; ocrDib = hdib.ToInt64();
        return text.Length;
    }
    public static int OCR_WriteTextToPDF() { writeText = ocrPdf != null; return writeText ? 1 : 0; }

    public static int PagesInFile(string fileName)
    {
        try { using (var img = Image.FromFile(fileName)) { try { return img.GetFrameCount(FrameDimension.Page); } catch { return 1; } } }
        catch { return -1; }
    }

    public static IntPtr DIB_LoadPage(string fileName, int page)
    {
        try
        {
            using (var img = Image.FromFile(fileName))
            {
                if (page > 0) img.SelectActiveFrame(FrameDimension.Page, page);
                var bmp = new Bitmap(img.Width, img.Height, PixelFormat.Format24bppRgb);
                bmp.SetResolution(img.HorizontalResolution > 0 ? img.HorizontalResolution : 300, img.VerticalResolution > 0 ? img.VerticalResolution : 300);
                using (var g = Graphics.FromImage(bmp)) { g.Clear(Color.White); g.DrawImage(img, 0, 0, img.Width, img.Height); }
                lock (dibs) { long h = nextDib++; dibs[h] = bmp; return new IntPtr(h); }
            }
        }
        catch { return IntPtr.Zero; }
    }
    public static void DIB_Free(IntPtr hdib)
    {
        Bitmap bmp;
        lock (dibs) if (dibs.TryGetValue(hdib.ToInt64(), out bmp)) { dibs.Remove(hdib.ToInt64()); bmp.Dispose(); }
    }

    public static void SetFileAppendFlag(bool appendFlag) { append = appendFlag; }
    public static void SetPdfCreator(string creator) { }

    public static int BeginMultipageFile(string fileName)
    {
        multipageFile = fileName;
        multipage = new PdfDocument();
        if (append && File.Exists(fileName))
            using (var old = PdfReader.Open(fileName, PdfDocumentOpenMode.Import)) foreach (var pg in old.Pages) multipage.AddPage(pg);
        return 0;
    }

    public static int DibWritePage(IntPtr hdib)
    {
        Bitmap bmp;
        if (multipage == null || !dibs.TryGetValue(hdib.ToInt64(), out bmp)) return -1;
        if (writeText && ocrDib == hdib.ToInt64())
        {
            using (var ocr = PdfReader.Open(ocrPdf, PdfDocumentOpenMode.Import)) foreach (var pg in ocr.Pages) multipage.AddPage(pg);
            File.Delete(ocrPdf); ocrPdf = null; writeText = false;
            return 0;
        }
        var p = multipage.AddPage();
        p.Width = XUnit.FromPoint(bmp.Width * 72.0 / bmp.HorizontalResolution);
        p.Height = XUnit.FromPoint(bmp.Height * 72.0 / bmp.VerticalResolution);
        using (var ms = new MemoryStream())
        {
            bmp.Save(ms, ImageFormat.Png); ms.Position = 0;
            using (var g = XGraphics.FromPdfPage(p)) using (var xi = XImage.FromStream(ms)) g.DrawImage(xi, 0, 0, p.Width.Point, p.Height.Point);
        }
        return 0;
    }

    public static int EndMultipageFile()
    {
        if (multipage == null) return 0;
        if (multipage.PageCount > 0) multipage.Save(multipageFile);
        multipage.Dispose(); multipage = null;
        return 0;
    }
}
