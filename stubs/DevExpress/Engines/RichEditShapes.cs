// Stand-in for DevExpress's rich-text document API: floating shapes (text boxes with their own text), pictures
// kept in the document (the stand-in documents hold text, so a picture is recorded at its position, not shown),
// regular-expression replacement and update brackets; for the spreadsheet: cell values, search options, calculation.
using System.Collections.Generic;
using System.Drawing;
using System.Text.RegularExpressions;

namespace DevExpress.XtraRichEdit.API.Native
{
    public class ShapeTextBox { public SubDocument Document { get; } = new SubDocument(); }
    public class Shape { public string Name { get; set; } public ShapeTextBox TextBox { get; set; } }
    public class ShapeCollection : List<Shape> { }
    public class DocumentImage { public Image Image { get; set; } public int Position { get; set; } }
    public class DocumentImageCollection : List<DocumentImage>
    {
        public DocumentImage Insert(DocumentPosition pos, Image image) { var d = new DocumentImage { Image = image, Position = pos.Position }; Add(d); return d; }
        /// <summary>
        /// An appended picture is recorded at position -1 rather than at the document's end.
        /// </summary>
        public DocumentImage Append(Image image) { var d = new DocumentImage { Image = image, Position = -1 }; Add(d); return d; }
    }

    public partial class SubDocument
    {
        public DocumentImageCollection Images { get; } = new DocumentImageCollection();
        public ShapeCollection Shapes { get; } = new ShapeCollection();
        public int ReplaceAll(Regex regex, string replaceWith)
        {
            int n = regex.Matches(Content).Count;
            // Each '$' is doubled, so replaceWith is inserted literally and substitutions such as
            // group references are not expanded.
            Content = regex.Replace(Content, (replaceWith ?? "").Replace("$", "$$"));
            return n;
        }
        public DocumentRange AppendSingleLineText(string text) { return InsertSingleLineText(Range.End, text); }
        public void BeginUpdate() { }
        public void EndUpdate() { }
    }
}

namespace DevExpress.XtraRichEdit
{
    public partial class RichEditDocumentServer
    {
        public void BeginUpdate() { }
        public void EndUpdate() { }
    }
}

namespace DevExpress.Spreadsheet
{
    public enum SearchBy { Rows, Columns }
    public enum SearchIn { Formulas, Values }
    public partial class SearchOptions { public SearchBy SearchBy { get; set; } public SearchIn SearchIn { get; set; } }

    /// <summary>A cell's value: text, number or empty.</summary>
    public class CellValue
    {
        readonly object value;
        CellValue(object v) { value = v; }
        public static readonly CellValue Empty = new CellValue(null);
        public string TextValue { get { return value == null ? "" : System.Convert.ToString(value, System.Globalization.CultureInfo.InvariantCulture); } }
        public bool IsEmpty { get { return value == null; } }
        public override string ToString() { return TextValue; }
        internal object Raw { get { return value; } }
        internal static CellValue Of(object v) { return v == null ? Empty : new CellValue(v); }
        public static implicit operator CellValue(string v) { return Of(v); }
        public static implicit operator CellValue(int v) { return Of(v); }
        public static implicit operator CellValue(double v) { return Of(v); }
        public static implicit operator CellValue(System.DateTime v) { return Of(v); }
    }

    public partial class CellRange
    {
        public CellValue Value { get { return CellValue.Of(Sheet.Get(Row, Column)); } set { SetValue(value == null ? null : value.Raw); } }
        public int ColumnIndex { get { return Column; } }
        public int TopRowIndex { get { return Row; } }
    }

    public partial class Workbook
    {
        public void BeginUpdate() { }
        public void EndUpdate() { }
        /// <summary>Formulas are not evaluated by the stand-in; values stay as set.</summary>
        public void Calculate() { }
    }
}
