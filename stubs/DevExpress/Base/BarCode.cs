// Stand-in for DevExpress's bar code generator (the web client's two-factor set-up page draws the authenticator
// app's QR code with it): QR codes of CodeText through QRCoder, Module pixels a module, as a DXBitmap.
using System.Drawing;
using System.IO;
using DevExpress.Drawing;

namespace DevExpress.BarCodes
{
    public enum Symbology { QRCode, Code128, DataMatrix, PDF417 }
    public enum QRCodeCompactionMode { AlphaNumeric, Byte, Numeric }
    public enum QRCodeErrorLevel { L, M, Q, H }
    public class QRCodeOptions { public QRCodeCompactionMode CompactionMode { get; set; } public QRCodeErrorLevel ErrorLevel { get; set; } = QRCodeErrorLevel.M; public bool ShowCodeText { get; set; } = true; }
    public class BarCodeOptions { public QRCodeOptions QRCode { get; } = new QRCodeOptions(); }

    public class BarCode
    {
        public Symbology Symbology { get; set; }
        public string CodeText { get; set; }
        public byte[] CodeBinaryData { get; set; }
        public Color BackColor { get; set; } = Color.White;
        public Color ForeColor { get; set; } = Color.Black;
        public float RotationAngle { get; set; }
        public BarCodeOptions Options { get; } = new BarCodeOptions();
        public float DpiX { get; set; } = 96;
        public float DpiY { get; set; } = 96;
        public double Module { get; set; } = 1;

        public DXBitmap BarCodeImage
        {
            get
            {
                // Symbology, RotationAngle, CodeBinaryData and ShowCodeText are not applied in
                // this stub: the image is always a QR code of CodeText, unlike the DevExpress
                // BarCode, which draws the chosen symbology.
                var level = (QRCoder.QRCodeGenerator.ECCLevel)System.Enum.Parse(typeof(QRCoder.QRCodeGenerator.ECCLevel), Options.QRCode.ErrorLevel.ToString());
                using (var gen = new QRCoder.QRCodeGenerator())
                using (var data = gen.CreateQrCode(CodeText ?? "", level))
                {
                    byte[] png = new QRCoder.PngByteQRCode(data).GetGraphic(System.Math.Max(1, (int)System.Math.Round(Module)), ForeColor, BackColor);
                    return new DXBitmap(new Bitmap(new MemoryStream(png)));
                }
            }
        }
    }
}

namespace DevExpress.Drawing
{
    /// <summary>A bitmap of the drawing library: saves as the image format asked.</summary>
    public class DXBitmap : System.IDisposable
    {
        readonly Bitmap bitmap;
        public DXBitmap(Bitmap bitmap) { this.bitmap = bitmap; }
        public int Width { get { return bitmap.Width; } }
        public int Height { get { return bitmap.Height; } }
        public void Save(Stream stream, System.Drawing.Imaging.ImageFormat format) { bitmap.Save(stream, format); }
        public void Dispose() { bitmap.Dispose(); }
    }
}
