// Stand-in for GdPicture.NET 10's barcode readers (1D, QR, Data Matrix, PDF417) and document
// recognition: the barcodes are read by ZXing.Net. Results are numbered from 1 as in the library.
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

        // ---- document recognition ----
        // No recognition template is ever added through the stand-in, so no template is closer than
        // another: 0 (none) with no confidence.
        public int ADRGetCloserTemplateForGdPictureImage(int imageID) { Img(imageID); return 0; }
        public double ADRGetLastConfidenceFromTemplate(int templateID) { return 0; }
    }
}
