// Stand-in for DevExpress's BarCodeControl: a control showing its Text as a bar code of its Symbology; this one
// draws QR codes (QRCodeGenerator symbology, the only one the callers set) with QRCoder, scaled to the control's size.
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using DevExpress.XtraPrinting.BarCode;

namespace DevExpress.XtraEditors
{
    public class BarCodeControl : Control
    {
        public bool AutoModule { get; set; }
        public bool ShowText { get; set; } = true;
        public BarCodeGeneratorBase Symbology { get; set; } = new QRCodeGenerator();

        /// <summary>The bar code drawn into the bitmap's target rectangle.</summary>
        public new void DrawToBitmap(Bitmap bitmap, Rectangle targetBounds)
        {
            using (var g = Graphics.FromImage(bitmap))
            {
                g.FillRectangle(Brushes.White, targetBounds);
                using (var code = Render()) g.DrawImage(code, targetBounds);
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            using (var code = Render()) e.Graphics.DrawImage(code, ClientRectangle);
        }

        Image Render()
        {
            var level = QRCoder.QRCodeGenerator.ECCLevel.M;
            var qr = Symbology as QRCodeGenerator;
            if (qr != null)
                switch (qr.ErrorCorrectionLevel)
                {
                    case QRCodeErrorCorrectionLevel.L: level = QRCoder.QRCodeGenerator.ECCLevel.L; break;
                    case QRCodeErrorCorrectionLevel.Q: level = QRCoder.QRCodeGenerator.ECCLevel.Q; break;
                    case QRCodeErrorCorrectionLevel.H: level = QRCoder.QRCodeGenerator.ECCLevel.H; break;
                }
            using (var gen = new QRCoder.QRCodeGenerator())
            using (var data = gen.CreateQrCode(Text ?? "", level))
                return Image.FromStream(new MemoryStream(new QRCoder.PngByteQRCode(data).GetGraphic(4)));
        }
    }
}
