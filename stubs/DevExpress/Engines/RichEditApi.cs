// Stand-in for DevExpress's WinForms library: the rich-text Document API (DevExpress.XtraRichEdit.API.Native) over plain text.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using DevExpress.Office.Utils;

namespace DevExpress.XtraRichEdit.API.Native
{
    public enum HeaderFooterType { First, Odd, Primary = Odd, Even }
    public enum InsertOptions { KeepSourceFormatting, MatchDestinationFormatting, KeepTextOnly }
    [Flags] public enum SearchOptions { None = 0, CaseSensitive = 1, WholeWord = 2 }
    public enum SearchDirection { Forward, Backward }
    public enum AutoFitBehaviorType { AutoFitToContents, AutoFitToWindow, FixedColumnWidth }
    public enum TableBorderLineStyle { Nil, None, Single, Thick, Double, Dotted, Dashed }
    public enum ParagraphAlignment { Left, Right, Center, Justify }

    public class DocumentPosition
    {
        internal DocumentPosition(int pos, SubDocument owner = null) { Position = pos; Owner = owner; }
        internal int Position { get; }
        internal SubDocument Owner { get; }
        public SubDocument BeginUpdateDocument() { return Owner; }
        public void EndUpdateDocument(SubDocument document) { }
        public int ToInt() { return Position; }
        public override string ToString() { return Position.ToString(); }
    }

    public class DocumentRange
    {
        readonly int start;
        internal DocumentRange(int start, int length) { this.start = start; Length = length; }
        public DocumentPosition Start => new DocumentPosition(start, Source);
        public DocumentPosition End => new DocumentPosition(start + Length, Source);
        public int Length { get; }
        internal SubDocument Source;
    }

    public interface ISearchResult
    {
        DocumentRange CurrentResult { get; }
        bool FindNext();
    }

    public class CharacterProperties
    {
        internal DocumentRange Range;
        public bool? Hidden { get; set; }
        public float? FontSize { get; set; }
        public Color? BackColor { get; set; }
    }

    public class Paragraph { public ParagraphAlignment Alignment { get; set; } }
    public class ParagraphCollection
    {
        readonly Dictionary<int, Paragraph> items = new Dictionary<int, Paragraph>();
        /// <summary>
        /// Each distinct position gets its own Paragraph object, which is kept for later calls with
        /// that position; DevExpress instead returns the paragraph that contains the position, so
        /// two positions in one paragraph share one Paragraph there but not here.
        /// </summary>
        public Paragraph Get(DocumentPosition pos) { if (!items.TryGetValue(pos.Position, out var p)) items[pos.Position] = p = new Paragraph(); return p; }
    }

    public class TableBorder { public TableBorderLineStyle LineStyle { get; set; } = TableBorderLineStyle.Single; }
    public class TableBorders
    {
        public TableBorder Top { get; } = new TableBorder();
        public TableBorder Bottom { get; } = new TableBorder();
        public TableBorder Left { get; } = new TableBorder();
        public TableBorder Right { get; } = new TableBorder();
        public TableBorder InsideVerticalBorder { get; } = new TableBorder();
    }
    public class TableCell
    {
        /// <summary>
        /// Every cell gets an empty range at the table's own position, and no text is inserted for
        /// the table, so text put into a cell lands in the body at that point, unlike DevExpress,
        /// where each cell has its own content.
        /// </summary>
        internal TableCell(int pos, SubDocument owner) { Range = owner.Mark(new DocumentRange(pos, 0)); }
        public DocumentRange Range { get; }
        public DocumentRange ContentRange => Range;
    }
    public class TableCellCollection : List<TableCell> { }
    public class TableRow
    {
        public TableCellCollection Cells { get; } = new TableCellCollection();
        public TableCell this[int column] => Cells[column];
    }
    public class TableRowCollection : List<TableRow> { }
    public class Table
    {
        internal Table(int pos, int rows, int columns, SubDocument owner)
        {
            Range = owner.Mark(new DocumentRange(pos, 0));
            for (int r = 0; r < rows; r++) { var row = new TableRow(); for (int c = 0; c < columns; c++) row.Cells.Add(new TableCell(pos, owner)); Rows.Add(row); }
        }
        public DocumentRange Range { get; }
        public TableRowCollection Rows { get; } = new TableRowCollection();
        public TableRow FirstRow => Rows.Count > 0 ? Rows[0] : null;
        public TableBorders Borders { get; } = new TableBorders();
    }
    public class TableCollection : IEnumerable<Table>
    {
        readonly List<Table> items = new List<Table>(); readonly SubDocument owner;
        internal TableCollection(SubDocument owner) { this.owner = owner; }
        public int Count => items.Count;
        public Table this[int index] => items[index];
        /// <summary>
        /// autoFitBehavior is ignored, and the table is only recorded in this list rather than
        /// inserted into the text.
        /// </summary>
        public Table Create(DocumentPosition pos, int rowCount, int columnCount, AutoFitBehaviorType autoFitBehavior) { var t = new Table(pos.Position, rowCount, columnCount, owner); items.Add(t); return t; }
        public void Remove(Table table) { items.Remove(table); }
        public IEnumerator<Table> GetEnumerator() { return items.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return items.GetEnumerator(); }
    }

    public partial class SubDocument
    {
        readonly Func<string> getText; readonly Action<string> setText;

        internal SubDocument(Func<string> getText, Action<string> setText) { this.getText = getText; this.setText = setText; Tables = new TableCollection(this); }
        internal SubDocument() { string t = ""; getText = () => t; setText = v => t = v ?? ""; Tables = new TableCollection(this); }

        internal string Content { get { return getText() ?? ""; } set { setText(value); } }

        public DocumentRange Range => Mark(new DocumentRange(0, Content.Length));
        public TableCollection Tables { get; }
        public ParagraphCollection Paragraphs { get; } = new ParagraphCollection();

        public DocumentPosition CreatePosition(int start) { return new DocumentPosition(Clamp(start), this); }
        public DocumentRange CreateRange(int start, int length) { start = Clamp(start); return Mark(new DocumentRange(start, Math.Max(0, Math.Min(length, Content.Length - start)))); }
        public DocumentRange CreateRange(DocumentPosition start, int length) { return CreateRange(start.Position, length); }

        public DocumentRange InsertText(DocumentPosition pos, string text)
        {
            int p = Clamp(pos.Position); text = text ?? "";
            Content = Content.Insert(p, text);
            return Mark(new DocumentRange(p, text.Length));
        }
        public DocumentRange InsertSingleLineText(DocumentPosition pos, string text) { return InsertText(pos, (text ?? "").Replace("\r", "").Replace("\n", " ")); }
        /// <summary>
        /// Only the text that TextConvert.HtmlToText returns is inserted; DevExpress keeps the
        /// HTML's formatting.
        /// </summary>
        public DocumentRange InsertHtmlText(DocumentPosition pos, string htmlText) { return InsertText(pos, TextConvert.HtmlToText(htmlText, false)); }
        public DocumentRange InsertDocumentContent(DocumentPosition pos, DocumentRange range, InsertOptions options)
        {
            // options is ignored and only the source's plain text is copied, so no formatting is
            // carried over, whatever option is passed.
            return InsertText(pos, range.Source != null ? range.Source.GetText(range) : "");
        }
        public DocumentRange AppendText(string text) { return InsertText(Range.End, text); }
        public void Delete(DocumentRange range) { int s = Clamp(range.Start.Position); Content = Content.Remove(s, Math.Min(range.Length, Content.Length - s)); }
        public void Replace(DocumentRange range, string text) { Delete(range); InsertText(range.Start, text); }

        public string GetText(DocumentRange range)
        {
            int s = Clamp(range.Start.Position);
            return Content.Substring(s, Math.Max(0, Math.Min(range.Length, Content.Length - s)));
        }
        /// <summary>
        /// ExportHiddenText is ignored here.
        /// </summary>
        public string GetText(DocumentRange range, DevExpress.XtraRichEdit.Export.PlainTextDocumentExporterOptions options) { return GetText(range); }

        public DocumentRange[] FindAll(string text, SearchOptions options) { return FindAll(text, options, Range); }
        /// <summary>
        /// SearchOptions.WholeWord is ignored, so a match inside a longer word counts, unlike
        /// DevExpress.
        /// </summary>
        public DocumentRange[] FindAll(string text, SearchOptions options, DocumentRange range)
        {
            var found = new List<DocumentRange>();
            if (string.IsNullOrEmpty(text)) return found.ToArray();
            string c = Content; int end = Math.Min(c.Length, range.End.Position);
            var cmp = (options & SearchOptions.CaseSensitive) != 0 ? StringComparison.Ordinal : StringComparison.OrdinalIgnoreCase;
            for (int i = c.IndexOf(text, Clamp(range.Start.Position), cmp); i >= 0 && i + text.Length <= end; i = c.IndexOf(text, i + text.Length, cmp))
                found.Add(Mark(new DocumentRange(i, text.Length)));
            return found.ToArray();
        }

        /// <summary>
        /// direction is ignored: results always run forward from the range start, unlike a Backward
        /// search in DevExpress.
        /// </summary>
        public ISearchResult StartSearch(string text, SearchOptions options, SearchDirection direction, DocumentRange range) { return new SearchResult(FindAll(text, options, range)); }

        public CharacterProperties BeginUpdateCharacters(DocumentRange range) { return new CharacterProperties { Range = range }; }
        /// <summary>
        /// The properties are only handed to the ApplyCharacters callback; when none is set, they
        /// are dropped.
        /// </summary>
        public void EndUpdateCharacters(CharacterProperties properties) { ApplyCharacters?.Invoke(properties); }
        internal Action<CharacterProperties> ApplyCharacters;

        internal int Clamp(int p) { return Math.Max(0, Math.Min(p, Content.Length)); }
        internal DocumentRange Mark(DocumentRange r) { r.Source = this; return r; }

        class SearchResult : ISearchResult
        {
            readonly DocumentRange[] results; int index = -1;
            public SearchResult(DocumentRange[] r) { results = r; }
            public DocumentRange CurrentResult => index >= 0 && index < results.Length ? results[index] : null;
            public bool FindNext() { index++; return index < results.Length; }
        }
    }

    public class SectionPage { public float Width { get; set; } = 2550f; }
    public class Section
    {
        readonly Dictionary<string, SubDocument> parts = new Dictionary<string, SubDocument>();
        public SectionPage Page { get; } = new SectionPage();
        public bool DifferentFirstPage { get; set; }
        public bool HasFooter(HeaderFooterType type) { return parts.ContainsKey("F" + type); }
        public SubDocument BeginUpdateFooter(HeaderFooterType type = HeaderFooterType.Primary) { return Part("F" + type); }
        public SubDocument BeginUpdateHeader(HeaderFooterType type = HeaderFooterType.Primary) { return Part("H" + type); }
        /// <summary>
        /// Empty in this stub: edits made to the SubDocument returned by BeginUpdateFooter or
        /// BeginUpdateHeader already take effect without it.
        /// </summary>
        public void EndUpdateFooter(SubDocument document) { }
        public void EndUpdateHeader(SubDocument document) { }
        SubDocument Part(string key) { if (!parts.TryGetValue(key, out var d)) parts[key] = d = new SubDocument(); return d; }
    }
    public class SectionCollection : List<Section> { }

    public class DocumentCustomProperties
    {
        readonly Dictionary<string, object> items = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        public object this[string name] { get { return items.TryGetValue(name, out var v) ? v : null; } set { items[name] = value; } }
    }

    public partial class Document : SubDocument
    {
        readonly Func<string> getRtf; readonly Action<string> setRtf;
        readonly Func<int> getCaret; readonly Action<int> setCaret; readonly Func<int> getSelLength; readonly Action<int, int> select;

        internal Document(Func<string> getText, Action<string> setText, Func<string> getRtf, Action<string> setRtf,
            Func<int> getCaret, Action<int> setCaret, Func<int> getSelLength, Action<int, int> select) : base(getText, setText)
        {
            this.getRtf = getRtf; this.setRtf = setRtf; this.getCaret = getCaret; this.setCaret = setCaret; this.getSelLength = getSelLength; this.select = select;
            Sections.Add(new Section());
        }

        public SectionCollection Sections { get; } = new SectionCollection();
        public DocumentCustomProperties CustomProperties { get; } = new DocumentCustomProperties();
        public bool DifferentOddAndEvenPages { get; set; }
        public string Text { get { return Content; } set { Content = value; } }
        public string RtfText { get { return getRtf(); } set { setRtf(value); } }
        public DocumentPosition CaretPosition { get { return new DocumentPosition(Clamp(getCaret()), this); } set { setCaret(Clamp(value.Position)); } }
        public DocumentRange Selection
        {
            get { return Mark(new DocumentRange(Clamp(getCaret()), getSelLength())); }
            set { select(Clamp(value.Start.Position), value.Length); }
        }
    }
}
