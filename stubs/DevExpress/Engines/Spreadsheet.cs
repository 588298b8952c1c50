// Stand-in for DevExpress's WinForms library: the spreadsheet document API (DevExpress.Spreadsheet) as a plain cell store.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using DevExpress.Office.Utils;

namespace DevExpress.Spreadsheet
{
    public enum DocumentFormat { Undefined, Xls, Xlsx, OpenXml = Xlsx, Xlsm, Xltx, Xlt, Csv, Text }

    public class SpreadsheetInvalidFormatExceptionEventArgs : EventArgs
    {
        public SpreadsheetInvalidFormatExceptionEventArgs(Exception e) { Exception = e; }
        public Exception Exception { get; }
    }
    public delegate void SpreadsheetInvalidFormatExceptionEventHandler(object sender, SpreadsheetInvalidFormatExceptionEventArgs e);

    public partial class SearchOptions { public bool MatchCase { get; set; } public bool MatchEntireCellContents { get; set; } }

    public partial class CellRange
    {
        internal readonly Worksheet Sheet; internal readonly int Row, Column;
        internal CellRange(Worksheet sheet, int row, int column) { Sheet = sheet; Row = row; Column = column; }
        internal string DisplayText => Convert.ToString(Sheet.Get(Row, Column));
        public void SetValue(object value) { Sheet.Set(Row, Column, value); }
    }
    public class Cell : CellRange { internal Cell(Worksheet s, int r, int c) : base(s, r, c) { } }

    public class HeaderFooterSection { public string Left { get; set; } = ""; public string Center { get; set; } = ""; public string Right { get; set; } = ""; }
    public class WorksheetHeaderFooterOptions
    {
        public bool DifferentOddEven { get; set; }
        public bool DifferentFirst { get; set; }
        public HeaderFooterSection OddFooter { get; } = new HeaderFooterSection();
        public HeaderFooterSection EvenFooter { get; } = new HeaderFooterSection();
        public HeaderFooterSection FirstFooter { get; } = new HeaderFooterSection();
    }

    public class Worksheet
    {
        internal readonly SortedDictionary<long, object> Values = new SortedDictionary<long, object>();
        internal event EventHandler Changed, SelectionChanged;
        internal Worksheet(string name) { Name = name; }
        public string Name { get; set; }
        public WorksheetHeaderFooterOptions HeaderFooterOptions { get; } = new WorksheetHeaderFooterOptions();
        public CellRange SelectedCell { get { return selected ?? new Cell(this, 0, 0); } set { selected = value; SelectionChanged?.Invoke(this, EventArgs.Empty); } }
        CellRange selected;

        internal object Get(int r, int c) { return Values.TryGetValue(((long)r << 16) | (uint)c, out var v) ? v : null; }
        internal void Set(int r, int c, object v) { long k = ((long)r << 16) | (uint)c; if (v == null || v as string == "") Values.Remove(k); else Values[k] = v; Changed?.Invoke(this, EventArgs.Empty); }
        internal int RowCount => Values.Count == 0 ? 0 : (int)(Values.Keys.Max() >> 16) + 1;
        internal int ColumnCount => Values.Count == 0 ? 0 : (int)Values.Keys.Max(k => k & 0xFFFF) + 1;

        public IEnumerable<Cell> Search(string text, SearchOptions options)
        {
            var cmp = options.MatchCase ? StringComparison.Ordinal : StringComparison.OrdinalIgnoreCase;
            return Values.Where(p => { string s = Convert.ToString(p.Value); return options.MatchEntireCellContents ? string.Equals(s, text, cmp) : s.IndexOf(text, cmp) >= 0; })
                .Select(p => new Cell(this, (int)(p.Key >> 16), (int)(p.Key & 0xFFFF))).ToList();
        }
        public CellCollection Cells { get { return new CellCollection(this); } }
    }

    public class WorksheetCollection : IEnumerable<Worksheet>
    {
        internal readonly List<Worksheet> Items = new List<Worksheet>();
        public int Count => Items.Count;
        public Worksheet this[int index] => Items[index];
        public Worksheet ActiveWorksheet { get; set; }
        internal Worksheet Add() { return Add("Sheet" + (Items.Count + 1)); }
        internal Worksheet Add(string name) { var w = new Worksheet(name); Items.Add(w); if (ActiveWorksheet == null) ActiveWorksheet = w; return w; }
        public IEnumerator<Worksheet> GetEnumerator() { return Items.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return Items.GetEnumerator(); }
    }

    public class CustomDocumentProperties
    {
        readonly Dictionary<string, object> items = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        public object this[string name] { get { return items.TryGetValue(name, out var v) ? v : null; } set { items[name] = value; } }
    }
    public class DocumentProperties { public CustomDocumentProperties Custom { get; } = new CustomDocumentProperties(); }

    // Loads the cells of xlsx/xlsm (first-level XML parts) and csv; other formats keep their bytes only, and an unchanged
    // workbook is saved back as the bytes it was loaded from.
    public partial class Workbook : IDisposable
    {
        byte[] origBytes; DocumentFormat origFormat; int version, origVersion = -1;

        public Workbook() { Worksheets.Add(); Hook(); }
        public WorksheetCollection Worksheets { get; } = new WorksheetCollection();
        public DocumentProperties DocumentProperties { get; } = new DocumentProperties();
        public string Path { get; set; } = "";
        internal event EventHandler Loaded;

        void Hook() { foreach (var w in Worksheets) w.Changed += (s, e) => version++; }

        public void CreateNewDocument() { Worksheets.Items.Clear(); Worksheets.ActiveWorksheet = null; Worksheets.Add(); Hook(); origBytes = null; Path = ""; Loaded?.Invoke(this, EventArgs.Empty); }
        public bool LoadDocument(string fileName) { bool ok = LoadDocument(File.ReadAllBytes(fileName), SheetFiles.FormatOf(fileName)); Path = fileName; return ok; }
        public bool LoadDocument(Stream stream, DocumentFormat format) { return LoadDocument(TextConvert.ReadAll(stream), format); }
        public bool LoadDocument(byte[] buffer, DocumentFormat format)
        {
            Worksheets.Items.Clear(); Worksheets.ActiveWorksheet = null; Path = "";
            // Only Csv and Text are parsed line by line here; every other format, Xls included,
            // goes to the xlsx part reader. So a binary Xls file loads with no cells, whereas
            // DevExpress reads Xls workbooks.
            if (format == DocumentFormat.Csv || format == DocumentFormat.Text)
            {
                var w = Worksheets.Add(); int r = 0;
                using (var rd = new StreamReader(new MemoryStream(buffer), Encoding.UTF8, true))
                    for (string line; (line = rd.ReadLine()) != null; r++) { var f = SheetFiles.SplitCsv(line, format == DocumentFormat.Csv ? ',' : '\t'); for (int c = 0; c < f.Count; c++) w.Set(r, c, f[c]); }
            }
            else SheetFiles.ReadXlsx(buffer, this);
            if (Worksheets.Count == 0) Worksheets.Add();
            Hook(); origBytes = buffer; origFormat = format; origVersion = version;
            Loaded?.Invoke(this, EventArgs.Empty);
            return true;
        }

        public void SaveDocument(string fileName, DocumentFormat format) { File.WriteAllBytes(fileName, Save(format)); }
        public void SaveDocument(Stream stream, DocumentFormat format) { var b = Save(format); stream.Write(b, 0, b.Length); }

        byte[] Save(DocumentFormat format)
        {
            if (origBytes != null && format == origFormat && version == origVersion) return origBytes;
            // Only one worksheet is written, with every value turned into text. DevExpress's
            // Workbook saves all worksheets and keeps numbers, formulas and formatting.
            var rows = SheetFiles.Rows(Worksheets.ActiveWorksheet ?? Worksheets[0]);
            if (format == DocumentFormat.Csv || format == DocumentFormat.Text)
                return Encoding.UTF8.GetBytes(string.Join("\r\n", rows.Select(r => string.Join(format == DocumentFormat.Csv ? "," : "\t", r.Select(v => v.IndexOfAny(new[] { ',', '"' }) >= 0 ? "\"" + v.Replace("\"", "\"\"") + "\"" : v)))));
            // Any format other than Csv and Text, Xls included, gets an xlsx package here, whereas
            // DevExpress writes the binary Xls format when asked for Xls.
            return SheetFiles.Xlsx(rows);
        }

        /// <summary>
        /// The PDF gets the active sheet as plain tab-joined text rows; DevExpress renders
        /// formatted, paginated worksheet output.
        /// </summary>
        public void ExportToPdf(string fileName) { FileWriters.Pdf(fileName, SheetFiles.Rows(Worksheets.ActiveWorksheet).Select(r => string.Join("\t", r))); }
        public void ExportToPdf(System.IO.Stream stream) { FileWriters.Pdf(stream, SheetFiles.Rows(Worksheets.ActiveWorksheet).Select(r => string.Join("\t", r))); }
        /// <summary>
        /// This body is empty in the stub, whereas DevExpress's Workbook releases its resources
        /// here.
        /// </summary>
        public void Dispose() { }
    }

    internal static class SheetFiles
    {
        internal static string Name(int column) { string s = ""; for (column++; column > 0; column = (column - 1) / 26) s = (char)('A' + (column - 1) % 26) + s; return s; }
        internal static int Index(string name) { int n = 0; foreach (char ch in name.ToUpperInvariant()) n = n * 26 + ch - 'A' + 1; return n - 1; }

        internal static DocumentFormat FormatOf(string path)
        {
            switch (System.IO.Path.GetExtension(path ?? "").ToLowerInvariant())
            {
                case ".xls": return DocumentFormat.Xls;
                case ".xlsm": return DocumentFormat.Xlsm;
                case ".csv": return DocumentFormat.Csv;
                case ".txt": return DocumentFormat.Text;
                default: return DocumentFormat.Xlsx;
            }
        }

        internal static List<string> SplitCsv(string line, char sep)
        {
            var f = new List<string>(); var sb = new StringBuilder(); bool q = false;
            for (int i = 0; i < line.Length; i++)
            {
                char c = line[i];
                if (q) { if (c == '"' && i + 1 < line.Length && line[i + 1] == '"') { sb.Append('"'); i++; } else if (c == '"') q = false; else sb.Append(c); }
                else if (c == '"') q = true; else if (c == sep) { f.Add(sb.ToString()); sb.Clear(); } else sb.Append(c);
            }
            f.Add(sb.ToString());
            return f;
        }

        internal static List<List<string>> Rows(Worksheet w)
        {
            var rows = new List<List<string>>();
            if (w == null) return rows;
            int nr = w.RowCount, nc = w.ColumnCount;
            for (int r = 0; r < nr; r++) { var row = new List<string>(); for (int c = 0; c < nc; c++) row.Add(Convert.ToString(w.Get(r, c))); rows.Add(row); }
            return rows;
        }

        internal static void ReadXlsx(byte[] zip, Workbook book)
        {
            var shared = new List<string>();
            string sst = TextConvert.ReadZipPart(zip, "xl/sharedStrings.xml");
            if (sst != null) foreach (Match m in Regex.Matches(sst, @"<si>(.*?)</si>", RegexOptions.Singleline)) shared.Add(WebUtility.HtmlDecode(Regex.Replace(Regex.Replace(m.Groups[1].Value, @"<rPh.*?</rPh>", "", RegexOptions.Singleline), @"<[^>]+>", "")));
            string wb = TextConvert.ReadZipPart(zip, "xl/workbook.xml") ?? "";
            var names = Regex.Matches(wb, @"<sheet [^>]*name=""([^""]*)""").Cast<Match>().Select(m => WebUtility.HtmlDecode(m.Groups[1].Value)).ToList();
            for (int i = 1; ; i++)
            {
                string xml = TextConvert.ReadZipPart(zip, "xl/worksheets/sheet" + i + ".xml");
                if (xml == null) break;
                var w = book.Worksheets.Add(i <= names.Count ? names[i - 1] : "Sheet" + i);
                foreach (Match c in Regex.Matches(xml, @"<c r=""([A-Z]+)(\d+)""([^>]*?)(?:/>|>(.*?)</c>)", RegexOptions.Singleline))
                {
                    string attrs = c.Groups[3].Value, inner = c.Groups[4].Value;
                    // A formula cell keeps only its cached value in <v> here; the formula itself
                    // is dropped, while DevExpress keeps formulas and recalculates them.
                    var v = Regex.Match(inner, @"<v>(.*?)</v>", RegexOptions.Singleline);
                    object value;
                    if (attrs.Contains("t=\"s\"") && v.Success) value = shared.ElementAtOrDefault(int.Parse(v.Groups[1].Value));
                    else if (attrs.Contains("t=\"inlineStr\"")) value = WebUtility.HtmlDecode(Regex.Replace(inner, @"<[^>]+>", ""));
                    else if (v.Success) value = double.TryParse(v.Groups[1].Value, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out double d) ? (object)d : WebUtility.HtmlDecode(v.Groups[1].Value);
                    else continue;
                    w.Set(int.Parse(c.Groups[2].Value) - 1, Index(c.Groups[1].Value), value);
                }
            }
        }

        internal static byte[] Xlsx(List<List<string>> rows)
        {
            var data = new StringBuilder();
            for (int r = 0; r < rows.Count; r++)
            {
                data.Append("<row r=\"").Append(r + 1).Append("\">");
                for (int c = 0; c < rows[r].Count; c++)
                    if (!string.IsNullOrEmpty(rows[r][c])) data.Append("<c r=\"").Append(Name(c)).Append(r + 1).Append("\" t=\"inlineStr\"><is><t xml:space=\"preserve\">").Append(WebUtility.HtmlEncode(rows[r][c])).Append("</t></is></c>");
                data.Append("</row>");
            }
            const string ct = "application/vnd.openxmlformats-officedocument.spreadsheetml.";
            return FileWriters.Zip(new[] {
                new KeyValuePair<string, string>("[Content_Types].xml", "<?xml version=\"1.0\" encoding=\"UTF-8\"?><Types xmlns=\"http://schemas.openxmlformats.org/package/2006/content-types\"><Default Extension=\"rels\" ContentType=\"application/vnd.openxmlformats-package.relationships+xml\"/><Default Extension=\"xml\" ContentType=\"application/xml\"/><Override PartName=\"/xl/workbook.xml\" ContentType=\"" + ct + "sheet.main+xml\"/><Override PartName=\"/xl/worksheets/sheet1.xml\" ContentType=\"" + ct + "worksheet+xml\"/></Types>"),
                new KeyValuePair<string, string>("_rels/.rels", "<?xml version=\"1.0\" encoding=\"UTF-8\"?><Relationships xmlns=\"http://schemas.openxmlformats.org/package/2006/relationships\"><Relationship Id=\"rId1\" Type=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument\" Target=\"xl/workbook.xml\"/></Relationships>"),
                new KeyValuePair<string, string>("xl/workbook.xml", "<?xml version=\"1.0\" encoding=\"UTF-8\"?><workbook xmlns=\"http://schemas.openxmlformats.org/spreadsheetml/2006/main\" xmlns:r=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships\"><sheets><sheet name=\"Sheet1\" sheetId=\"1\" r:id=\"rId1\"/></sheets></workbook>"),
                new KeyValuePair<string, string>("xl/_rels/workbook.xml.rels", "<?xml version=\"1.0\" encoding=\"UTF-8\"?><Relationships xmlns=\"http://schemas.openxmlformats.org/package/2006/relationships\"><Relationship Id=\"rId1\" Type=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships/worksheet\" Target=\"worksheets/sheet1.xml\"/></Relationships>"),
                new KeyValuePair<string, string>("xl/worksheets/sheet1.xml", "<?xml version=\"1.0\" encoding=\"UTF-8\"?><worksheet xmlns=\"http://schemas.openxmlformats.org/spreadsheetml/2006/main\"><sheetData>" + data + "</sheetData></worksheet>") });
        }
    }
}
