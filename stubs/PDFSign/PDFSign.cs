// Stand-in for the PDF signing library (PDFSignDll.PDFSign): it loads the document (page count through PDFsharp) and
// the PFX certificate for real; ApplyDigitalSignature hands back the document as loaded, without a signature (plain
// stand-in: no signing engine here).
using System;
using System.IO;
using System.Security.Cryptography.X509Certificates;

namespace PDFSignDll
{
    /// <summary>Signature corner; takes any enum of the same member names (the caller's own location enums).</summary>
    public struct BasicSignatureLocation
    {
        readonly string name;
        BasicSignatureLocation(string name) { this.name = name; }
        public static readonly BasicSignatureLocation TopRight = new BasicSignatureLocation("TopRight");
        public static readonly BasicSignatureLocation TopMiddle = new BasicSignatureLocation("TopMiddle");
        public static readonly BasicSignatureLocation TopLeft = new BasicSignatureLocation("TopLeft");
        public static readonly BasicSignatureLocation BottomRight = new BasicSignatureLocation("BottomRight");
        public static readonly BasicSignatureLocation BottomMiddle = new BasicSignatureLocation("BottomMiddle");
        public static readonly BasicSignatureLocation BottomLeft = new BasicSignatureLocation("BottomLeft");
        public static implicit operator BasicSignatureLocation(Enum value) { return new BasicSignatureLocation(value.ToString()); }
        public override string ToString() { return name ?? "BottomRight"; }
    }
    public enum SignatureImageType { Right, Left, Image, Image_Scale_Text, Image_Only, Text_Only }
    public class DocumentProperties { public int NumberOfPages { get; internal set; } }

    public class PDFSign : IDisposable
    {
        byte[] document;
        public DocumentProperties DocumentProperties { get; } = new DocumentProperties();
        public X509Certificate2 DigitalSignatureCertificate { get; set; }
        public bool VisibleSignature { get; set; }
        public int SignaturePage { get; set; }
        public BasicSignatureLocation SignatureBasicPosition { get; set; }
        public string SignerContactInformation { get; set; }
        public byte[] SignatureImage { get; set; }
        public string SignedBy { get; set; }
        public string SignatureText { get; set; }
        public SignatureImageType SignatureImagePosition { get; set; }
        public bool AppendSignature { get; set; }

        public void LoadPDFDocument(byte[] data)
        {
            document = data;
            using (var ms = new MemoryStream(data))
            using (var pdf = PdfSharp.Pdf.IO.PdfReader.Open(ms, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import))
                DocumentProperties.NumberOfPages = pdf.PageCount;
        }
        public void LoadPDFDocument(string path) { LoadPDFDocument(File.ReadAllBytes(path)); }
        public X509Certificate2 LoadCertificate(byte[] pfx, string password) { return new X509Certificate2(pfx, password, X509KeyStorageFlags.Exportable); }
        public byte[] ApplyDigitalSignature() { return document; }
        public void Dispose() { document = null; }
    }
}
