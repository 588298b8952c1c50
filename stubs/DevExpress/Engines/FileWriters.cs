// Stand-in for DevExpress's WinForms library: plain writers for the files the engines export (zip packages, text PDF).
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;

namespace DevExpress.Office.Utils
{
    internal static class FileWriters
    {
        static uint[] crcTable;
        static uint Crc(byte[] d)
        {
            if (crcTable == null)
            {
                crcTable = new uint[256];
                for (uint n = 0; n < 256; n++) { uint c = n; for (int k = 0; k < 8; k++) c = (c & 1) != 0 ? 0xEDB88320 ^ (c >> 1) : c >> 1; crcTable[n] = c; }
            }
            uint crc = 0xFFFFFFFF;
            foreach (byte b in d) crc = crcTable[(crc ^ b) & 0xFF] ^ (crc >> 8);
            return crc ^ 0xFFFFFFFF;
        }

        // A zip package with stored (uncompressed) entries.
        public static byte[] Zip(IList<KeyValuePair<string, string>> parts)
        {
            var ms = new MemoryStream(); var w = new BinaryWriter(ms); var central = new MemoryStream(); var cw = new BinaryWriter(central);
            foreach (var p in parts)
            {
                byte[] name = Encoding.UTF8.GetBytes(p.Key), data = Encoding.UTF8.GetBytes(p.Value); uint crc = Crc(data); int offset = (int)ms.Position;
                w.Write(0x04034b50); w.Write((short)20); w.Write((short)0); w.Write((short)0); w.Write(0); w.Write(crc); w.Write(data.Length); w.Write(data.Length);
                w.Write((short)name.Length); w.Write((short)0); w.Write(name); w.Write(data);
                cw.Write(0x02014b50); cw.Write((short)20); cw.Write((short)20); cw.Write((short)0); cw.Write((short)0); cw.Write(0); cw.Write(crc); cw.Write(data.Length); cw.Write(data.Length);
                cw.Write((short)name.Length); cw.Write((short)0); cw.Write((short)0); cw.Write((short)0); cw.Write((short)0); cw.Write(0); cw.Write(offset); cw.Write(name);
            }
            int cdOffset = (int)ms.Position; w.Write(central.ToArray());
            w.Write(0x06054b50); w.Write((short)0); w.Write((short)0); w.Write((short)parts.Count); w.Write((short)parts.Count); w.Write((int)central.Length); w.Write(cdOffset); w.Write((short)0);
            return ms.ToArray();
        }

        public static byte[] Docx(string text)
        {
            var body = new StringBuilder();
            foreach (var line in (text ?? "").Replace("\r\n", "\n").Split('\n'))
                body.Append("<w:p><w:r><w:t xml:space=\"preserve\">").Append(WebUtility.HtmlEncode(line)).Append("</w:t></w:r></w:p>");
            return Zip(new[] {
                new KeyValuePair<string, string>("[Content_Types].xml", "<?xml version=\"1.0\" encoding=\"UTF-8\"?><Types xmlns=\"http://schemas.openxmlformats.org/package/2006/content-types\"><Default Extension=\"rels\" ContentType=\"application/vnd.openxmlformats-package.relationships+xml\"/><Default Extension=\"xml\" ContentType=\"application/xml\"/><Override PartName=\"/word/document.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.wordprocessingml.document.main+xml\"/></Types>"),
                new KeyValuePair<string, string>("_rels/.rels", "<?xml version=\"1.0\" encoding=\"UTF-8\"?><Relationships xmlns=\"http://schemas.openxmlformats.org/package/2006/relationships\"><Relationship Id=\"rId1\" Type=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument\" Target=\"word/document.xml\"/></Relationships>"),
                new KeyValuePair<string, string>("word/document.xml", "<?xml version=\"1.0\" encoding=\"UTF-8\"?><w:document xmlns:w=\"http://schemas.openxmlformats.org/wordprocessingml/2006/main\"><w:body>" + body + "</w:body></w:document>") });
        }

        // A PDF of the given lines in Helvetica, 60 lines a page.
        public static void Pdf(Stream output, IEnumerable<string> lines)
        {
            var pages = new List<List<string>> { new List<string>() };
            foreach (var l in lines) { if (pages[pages.Count - 1].Count == 60) pages.Add(new List<string>()); pages[pages.Count - 1].Add(l ?? ""); }
            var objs = new List<string> { "<< /Type /Catalog /Pages 2 0 R >>", null, "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>" };
            var kids = new StringBuilder();
            foreach (var page in pages)
            {
                var c = new StringBuilder("BT /F1 10 Tf 12 TL 40 800 Td\n");
                foreach (var l in page) c.Append('(').Append(l.Replace("\\", "\\\\").Replace("(", "\\(").Replace(")", "\\)").Replace("\t", "    ")).Append(") '\n");
                c.Append("ET");
                objs.Add("<< /Length " + Encoding.GetEncoding(1252).GetByteCount(c.ToString()) + " >>\nstream\n" + c + "\nendstream");
                objs.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 3 0 R >> >> /Contents " + objs.Count + " 0 R >>");
                kids.Append(objs.Count).Append(" 0 R ");
            }
            objs[1] = "<< /Type /Pages /Kids [" + kids + "] /Count " + pages.Count + " >>";
            var enc = Encoding.GetEncoding(1252); var ms = new MemoryStream(); var offsets = new List<long>();
            Action<string> put = s => { var b = enc.GetBytes(s); ms.Write(b, 0, b.Length); };
            put("%PDF-1.4\n");
            for (int i = 0; i < objs.Count; i++) { offsets.Add(ms.Position); put((i + 1) + " 0 obj\n" + objs[i] + "\nendobj\n"); }
            long xref = ms.Position;
            var x = new StringBuilder("xref\n0 " + (objs.Count + 1) + "\n0000000000 65535 f \n");
            foreach (var o in offsets) x.Append(o.ToString("D10")).Append(" 00000 n \n");
            put(x + "trailer\n<< /Size " + (objs.Count + 1) + " /Root 1 0 R >>\nstartxref\n" + xref + "\n%%EOF\n");
            ms.WriteTo(output);
        }

        public static void Pdf(string path, IEnumerable<string> lines) { using (var f = File.Create(path)) Pdf(f, lines); }
    }
}
