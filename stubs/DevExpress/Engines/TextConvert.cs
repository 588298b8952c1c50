// Stand-in for DevExpress's WinForms library: text conversions (RTF, HTML, plain text, zipped XML parts) the engines share.
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;

namespace DevExpress.Office.Utils
{
    internal static class TextConvert
    {
        public static string RtfToText(string rtf)
        {
            if (string.IsNullOrEmpty(rtf) || !rtf.TrimStart().StartsWith("{\\rtf")) return rtf ?? "";
            var sb = new StringBuilder();
            var skip = new Stack<bool>(); bool skipping = false; int uc = 0;
            for (int i = 0; i < rtf.Length; i++)
            {
                char c = rtf[i];
                if (c == '{') { skip.Push(skipping); continue; }
                if (c == '}') { skipping = skip.Count > 0 && skip.Pop(); continue; }
                if (c == '\\')
                {
                    if (i + 1 >= rtf.Length) break;
                    char n = rtf[i + 1];
                    if (n == '\\' || n == '{' || n == '}') { if (!skipping) sb.Append(n); i++; continue; }
                    if (n == '*') { skipping = true; i++; continue; }
                    if (n == '\'') { if (!skipping && i + 3 < rtf.Length) sb.Append((char)Convert.ToInt32(rtf.Substring(i + 2, 2), 16)); i += 3; continue; }
                    int j = i + 1; while (j < rtf.Length && char.IsLetter(rtf[j])) j++;
                    string word = rtf.Substring(i + 1, j - i - 1);
                    int k = j; if (k < rtf.Length && rtf[k] == '-') k++; while (k < rtf.Length && char.IsDigit(rtf[k])) k++;
                    string num = rtf.Substring(j, k - j);
                    if (k < rtf.Length && rtf[k] == ' ') k++;
                    i = k - 1;
                    if (word == "fonttbl" || word == "colortbl" || word == "stylesheet" || word == "info" || word == "pict") skipping = true;
                    else if (skipping) { }
                    else if (word == "par" || word == "line") sb.Append("\r\n");
                    else if (word == "tab") sb.Append('\t');
                    else if (word == "uc") int.TryParse(num, out uc);
                    else if (word == "u" && int.TryParse(num, out int code)) { sb.Append((char)code); i += uc > 0 && i + 1 < rtf.Length && rtf[i + 1] != '\\' ? uc : 0; }
                    continue;
                }
                if (c == '\r' || c == '\n') continue;
                if (!skipping) sb.Append(c);
            }
            return sb.ToString().TrimEnd('\r', '\n');
        }

        public static string TextToRtf(string text)
        {
            var sb = new StringBuilder("{\\rtf1\\ansi\\deff0{\\fonttbl{\\f0 Calibri;}}\\f0\\fs22 ");
            foreach (char c in text ?? "")
            {
                if (c == '\\' || c == '{' || c == '}') sb.Append('\\').Append(c);
                else if (c == '\n') sb.Append("\\par ");
                else if (c == '\r') { }
                else if (c == '\t') sb.Append("\\tab ");
                else if (c > 127) sb.Append("\\u").Append((int)(short)c).Append('?');
                else sb.Append(c);
            }
            return sb.Append('}').ToString();
        }

        public static string HtmlToText(string html, bool trim = true)
        {
            if (string.IsNullOrEmpty(html)) return "";
            string s = Regex.Replace(html, @"<(script|style|head)[^>]*>.*?</\1>", "", RegexOptions.Singleline | RegexOptions.IgnoreCase);
            s = Regex.Replace(s, @"[\r\n]+", " ");
            s = Regex.Replace(s, @"<br\s*/?>|</p>|</div>|</tr>|</h\d>", "\r\n", RegexOptions.IgnoreCase);
            s = Regex.Replace(s, @"</td>", "\t", RegexOptions.IgnoreCase);
            s = Regex.Replace(s, @"</?[A-Za-z!/][^>]*>", "");
            s = WebUtility.HtmlDecode(s).Replace('\u00A0', ' ');
            return trim ? s.Trim() : s;
        }

        public static string TextToHtml(string text, bool bodyOnly)
        {
            string body = WebUtility.HtmlEncode(text ?? "").Replace("\r\n", "\n").Replace("\n", "<br/>");
            return bodyOnly ? "<body>" + body + "</body>" : "<html><head><meta charset=\"utf-8\"></head><body>" + body + "</body></html>";
        }

        // Reads one part of a zip package (docx, xlsx, odt) without System.IO.Compression.ZipArchive.
        public static string ReadZipPart(byte[] zip, string name)
        {
            if (zip == null || zip.Length < 22) return null;
            int eocd = -1;
            for (int i = zip.Length - 22; i >= 0; i--) if (BitConverter.ToUInt32(zip, i) == 0x06054b50) { eocd = i; break; }
            if (eocd < 0) return null;
            int count = BitConverter.ToUInt16(zip, eocd + 10), p = (int)BitConverter.ToUInt32(zip, eocd + 16);
            for (int e = 0; e < count && p + 46 <= zip.Length; e++)
            {
                int method = BitConverter.ToUInt16(zip, p + 10), csize = (int)BitConverter.ToUInt32(zip, p + 20);
                int nlen = BitConverter.ToUInt16(zip, p + 28), xlen = BitConverter.ToUInt16(zip, p + 30), clen = BitConverter.ToUInt16(zip, p + 32);
                int local = (int)BitConverter.ToUInt32(zip, p + 42);
                string n = Encoding.UTF8.GetString(zip, p + 46, nlen);
                p += 46 + nlen + xlen + clen;
                if (!string.Equals(n, name, StringComparison.OrdinalIgnoreCase)) continue;
                int data = local + 30 + BitConverter.ToUInt16(zip, local + 26) + BitConverter.ToUInt16(zip, local + 28);
                using (var src = new MemoryStream(zip, data, csize))
                using (var outp = new MemoryStream())
                {
                    if (method == 8) using (var d = new DeflateStream(src, CompressionMode.Decompress)) d.CopyTo(outp);
                    else src.CopyTo(outp);
                    return Encoding.UTF8.GetString(outp.ToArray());
                }
            }
            return null;
        }

        // Text of the paragraphs of a WordprocessingML or OpenDocument body.
        public static string XmlBodyToText(string xml)
        {
            if (xml == null) return "";
            string s = Regex.Replace(xml, @"</w:p>|</text:p>|</text:h>|<w:br/>", "\r\n");
            s = Regex.Replace(s, @"<w:tab/>", "\t");
            s = Regex.Replace(s, @"<[^>]+>", "");
            return WebUtility.HtmlDecode(s).TrimEnd('\r', '\n');
        }

        public static byte[] ReadAll(Stream s)
        {
            if (s == null) return new byte[0];
            if (s.CanSeek) s.Position = 0;
            var ms = new MemoryStream(); s.CopyTo(ms); return ms.ToArray();
        }
    }
}

namespace DevExpress.Office.Utils
{
    public static class Units
    {
        public static float DocumentsToPixelsF(float value, float dpi) { return value * dpi / 300f; }
        public static int DocumentsToPixels(int value, float dpi) { return (int)Math.Round(value * dpi / 300f); }
        public static float PixelsToDocumentsF(float value, float dpi) { return value * 300f / dpi; }
    }
}
