// Stand-in for GdPicture.NET 10's barcode readers (1D, QR, Data Matrix, PDF417) and document
// recognition (ADR templates, by a plain comparison of the pictures): the barcodes are read by ZXing.Net.
// Results are numbered from 1 as in the library.
// 1D kinds that ZXing.Net has no reader for (Industrial, Inverted, IATA, Matrix and DataLogic 2 of 5,
// BCD Matrix) are not found.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using ZXing;
using ZXing.Common;

namespace GdPicture10
{
    public partial class GdPictureImaging
    {
        private sealed class FoundBarcode
        {
            public string Value; public Barcode1DReaderType Type; public int X1, Y1;
        }

        private List<FoundBarcode> found1D = new List<FoundBarcode>(), foundQR = new List<FoundBarcode>(),
                                   foundDM = new List<FoundBarcode>(), foundPDF417 = new List<FoundBarcode>();

        private static readonly Dictionary<Barcode1DReaderType, BarcodeFormat> oneD = new Dictionary<Barcode1DReaderType, BarcodeFormat>
        {
            { Barcode1DReaderType.Barcode1DReaderInterleaved2of5, BarcodeFormat.ITF },
            { Barcode1DReaderType.Barcode1DReaderCode39, BarcodeFormat.CODE_39 },
            { Barcode1DReaderType.Barcode1DReaderCodabar, BarcodeFormat.CODABAR },
            { Barcode1DReaderType.Barcode1DReaderCode128, BarcodeFormat.CODE_128 },
            { Barcode1DReaderType.Barcode1DReaderCode93, BarcodeFormat.CODE_93 },
            { Barcode1DReaderType.Barcode1DReaderEAN13, BarcodeFormat.EAN_13 },
            { Barcode1DReaderType.Barcode1DReaderUPCA, BarcodeFormat.UPC_A },
            { Barcode1DReaderType.Barcode1DReaderEAN8, BarcodeFormat.EAN_8 },
            { Barcode1DReaderType.Barcode1DReaderUPCE, BarcodeFormat.UPC_E },
            { Barcode1DReaderType.Barcode1DReaderADD5, BarcodeFormat.UPC_EAN_EXTENSION },
            { Barcode1DReaderType.Barcode1DReaderADD2, BarcodeFormat.UPC_EAN_EXTENSION },
        };

        private List<FoundBarcode> Scan(int imageID, bool bestQuality, IList<BarcodeFormat> formats, Func<Result, Barcode1DReaderType> kind)
        {
            var list = new List<FoundBarcode>();
            var s = Img(imageID); if (s == null || formats.Count == 0) return list;
            var bmp = s.Current;
            var area = roi.IsEmpty ? new Rectangle(0, 0, bmp.Width, bmp.Height) : Rectangle.Intersect(roi, new Rectangle(0, 0, bmp.Width, bmp.Height));
            if (area.Width <= 0 || area.Height <= 0) return list;
            using (var part = ImageStore.ToArgb(bmp).Clone(area, System.Drawing.Imaging.PixelFormat.Format32bppArgb))
            {
                var reader = new BarcodeReader
                {
                    AutoRotate = bestQuality,
                    Options = new DecodingOptions { TryHarder = bestQuality, PossibleFormats = formats.Distinct().ToList() }
                };
                var results = reader.DecodeMultiple(part) ?? new Result[0];
                foreach (var r in results)
                {
                    var p = r.ResultPoints != null && r.ResultPoints.Length > 0 ? r.ResultPoints[0] : null;
                    list.Add(new FoundBarcode
                    {
                        Value = r.Text, Type = kind(r),
                        X1 = area.X + (p == null ? 0 : (int)p.X), Y1 = area.Y + (p == null ? 0 : (int)p.Y)
                    });
                }
            }
            return list;
        }

        private static T At<T>(List<FoundBarcode> l, int index, Func<FoundBarcode, T> f) { return index >= 1 && index <= l.Count ? f(l[index - 1]) : default(T); }

        // ---- 1D ----

        public GdPictureStatus Barcode1DReaderDoScan(int imageID, Barcode1DReaderScanMode scanMode)
        {
            return Barcode1DReaderDoScan(imageID, scanMode, (Barcode1DReaderType)0x1FFFFF, false, 0);
        }

        public GdPictureStatus Barcode1DReaderDoScan(int imageID, Barcode1DReaderScanMode scanMode, Barcode1DReaderType barcodeType, bool stopOnFirst, int expectedCount)
        {
            var formats = oneD.Where(k => (barcodeType & k.Key) != 0).Select(k => k.Value).ToList();
            found1D = Scan(imageID, scanMode == Barcode1DReaderScanMode.BestQuality, formats,
                r => oneD.Where(k => k.Value == r.BarcodeFormat && (barcodeType & k.Key) != 0).Select(k => k.Key).FirstOrDefault());
            if (stopOnFirst && found1D.Count > 1) found1D.RemoveRange(1, found1D.Count - 1);
            return stat;
        }

        public int Barcode1DReaderGetBarcodeCount() { return found1D.Count; }
        public string Barcode1DReaderGetBarcodeValue(int index) { return At(found1D, index, b => b.Value) ?? ""; }
        public Barcode1DReaderType Barcode1DReaderGetBarcodeType(int index) { return At(found1D, index, b => b.Type); }
        public int Barcode1DReaderGetBarcodeX1(int index) { return At(found1D, index, b => b.X1); }
        public int Barcode1DReaderGetBarcodeY1(int index) { return At(found1D, index, b => b.Y1); }
        public void Barcode1DReaderClear() { found1D.Clear(); }

        // ---- QR ----

        public GdPictureStatus BarcodeQRReaderDoScan(int imageID, BarcodeQRReaderScanMode scanMode)
        {
            foundQR = Scan(imageID, scanMode == BarcodeQRReaderScanMode.BestQuality, new[] { BarcodeFormat.QR_CODE }, r => 0);
            return stat;
        }
        public int BarcodeQRReaderGetBarcodeCount() { return foundQR.Count; }
        public string BarcodeQRReaderGetBarcodeValue(int index) { return At(foundQR, index, b => b.Value) ?? ""; }
        public int BarcodeQRReaderGetBarcodeX1(int index) { return At(foundQR, index, b => b.X1); }
        public int BarcodeQRReaderGetBarcodeY1(int index) { return At(foundQR, index, b => b.Y1); }
        public void BarcodeQRReaderClear() { foundQR.Clear(); }

        // ---- Data Matrix ----

        public GdPictureStatus BarcodeDataMatrixReaderDoScan(int imageID, BarcodeDataMatrixReaderScanMode scanMode)
        {
            foundDM = Scan(imageID, scanMode == BarcodeDataMatrixReaderScanMode.BestQuality, new[] { BarcodeFormat.DATA_MATRIX }, r => 0);
            return stat;
        }
        public int BarcodeDataMatrixReaderGetBarcodeCount() { return foundDM.Count; }
        public string BarcodeDataMatrixReaderGetBarcodeValue(int index) { return At(foundDM, index, b => b.Value) ?? ""; }
        public int BarcodeDataMatrixReaderGetBarcodeX1(int index) { return At(foundDM, index, b => b.X1); }
        public int BarcodeDataMatrixReaderGetBarcodeY1(int index) { return At(foundDM, index, b => b.Y1); }
        public void BarcodeDataMatrixReaderClear() { foundDM.Clear(); }

        // ---- PDF417 ----

        public GdPictureStatus BarcodePDF417ReaderDoScan(int imageID, BarcodePDF417ReaderScanMode scanMode)
        {
            foundPDF417 = Scan(imageID, scanMode == BarcodePDF417ReaderScanMode.BestQuality, new[] { BarcodeFormat.PDF_417 }, r => 0);
            return stat;
        }
        public int BarcodePDF417ReaderGetBarcodeCount() { return foundPDF417.Count; }
        public string BarcodePDF417ReaderGetBarcodeValue(int index) { return At(foundPDF417, index, b => b.Value) ?? ""; }
        public int BarcodePDF417ReaderGetBarcodeX1(int index) { return At(foundPDF417, index, b => b.X1); }
        public int BarcodePDF417ReaderGetBarcodeY1(int index) { return At(foundPDF417, index, b => b.Y1); }
        public void BarcodePDF417ReaderClear() { foundPDF417.Clear(); }

        // ---- document recognition (ADR) ----
        // A template keeps each of its pages as a grid of 32x32 mean grey levels. A page's confidence for a template is
        // the correlation of its grid with the template's closest page, 0-100 (100: the same picture); the closer
        // template is the one of highest confidence, 0 when there is none.
        private const int AdrGrid = 32;
        private readonly Dictionary<int, List<double[]>> adrTemplates = new Dictionary<int, List<double[]>>();
        private readonly Dictionary<int, double> adrConfidence = new Dictionary<int, double>();
        private int adrLastID;

        public int ADRCreateTemplateEmpty()
        {
            adrTemplates[++adrLastID] = new List<double[]>();
            Set(GdPictureStatus.OK);
            return adrLastID;
        }

        public GdPictureStatus ADRAddGdPictureImageToTemplate(int templateID, int imageID)
        {
            var s = Img(imageID); if (s == null) return stat;
            if (!adrTemplates.TryGetValue(templateID, out var pages)) return Set(GdPictureStatus.InvalidParameter);
            pages.Add(AdrGreyGrid(s.Current));
            return Set(GdPictureStatus.OK);
        }

        public bool ADRDeleteTemplate(int templateID) { adrConfidence.Remove(templateID); return adrTemplates.Remove(templateID); }

        public int ADRGetCloserTemplateForGdPictureImage(int imageID)
        {
            adrConfidence.Clear();
            var s = Img(imageID); if (s == null) return 0;
            var grid = AdrGreyGrid(s.Current);
            int closer = 0; double best = -1;
            foreach (var t in adrTemplates)
            {
                double c = t.Value.Count == 0 ? 0 : t.Value.Max(p => AdrConfidence(grid, p));
                adrConfidence[t.Key] = c;
                if (c > best) { best = c; closer = t.Key; }
            }
            return closer;
        }

        public double ADRGetLastConfidenceFromTemplate(int templateID) { return adrConfidence.TryGetValue(templateID, out var c) ? c : 0; }

        private static double[] AdrGreyGrid(Bitmap bmp)
        {
            var sum = new double[AdrGrid * AdrGrid]; var n = new int[AdrGrid * AdrGrid];
            int w = bmp.Width, h = bmp.Height;
            ForEachPixel(bmp, (x, y, c) => { int i = y * AdrGrid / h * AdrGrid + x * AdrGrid / w; sum[i] += Lum(c); n[i]++; return true; });
            for (int i = 0; i < sum.Length; i++) sum[i] = n[i] == 0 ? 255 : sum[i] / n[i];
            return sum;
        }

        private static double AdrConfidence(double[] a, double[] b)
        {
            double ma = a.Average(), mb = b.Average(), cov = 0, va = 0, vb = 0;
            for (int i = 0; i < a.Length; i++) { cov += (a[i] - ma) * (b[i] - mb); va += (a[i] - ma) * (a[i] - ma); vb += (b[i] - mb) * (b[i] - mb); }
            // an even page (blank) is only like another even page of the same grey
            if (va < 1e-9 || vb < 1e-9) return va < 1e-9 && vb < 1e-9 && Math.Abs(ma - mb) < 1 ? 100 : 0;
            return Math.Max(0, cov / Math.Sqrt(va * vb)) * 100;
        }
    }
}
