// Stand-in for DevExpress's filter criteria (DevExpress.Data.Filtering): between and binary comparisons in their text
// form, and the split of an expression's top-level "And" parts by the column each names; also the printable-component
// interface, a printed page break and a worksheet's cells by row and column.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text.RegularExpressions;

namespace DevExpress.Data.Filtering
{
    public enum BinaryOperatorType { Equal, NotEqual, Greater, Less, LessOrEqual, GreaterOrEqual }
    static class CriteriaText
    {
        internal static string Value(object v)
        {
            if (v is DateTime d) return "#" + d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) + "#";
            if (v is string s) return "'" + s.Replace("'", "''") + "'";
            return Convert.ToString(v, CultureInfo.InvariantCulture);
        }
    }
    public class BetweenOperator : CriteriaOperator
    {
        public BetweenOperator(string property, object begin, object end) { Text = "[" + property + "] Between(" + CriteriaText.Value(begin) + ", " + CriteriaText.Value(end) + ")"; }
    }
    public class BinaryOperator : CriteriaOperator
    {
        static readonly string[] signs = { "=", "<>", ">", "<", "<=", ">=" };
        public BinaryOperator(string property, object value, BinaryOperatorType type) { Text = "[" + property + "] " + signs[(int)type] + " " + CriteriaText.Value(value); }
    }
    public static class CriteriaColumnAffinityResolver
    {
        /// <summary>The expression's top-level "And" parts, each under the first column it names.</summary>
        public static IDictionary<OperandProperty, CriteriaOperator> SplitByColumns(CriteriaOperator criteria)
        {
            var result = new Dictionary<OperandProperty, CriteriaOperator>();
            string text = criteria == null ? "" : (criteria.Text ?? "").Trim();
            if (text.StartsWith("(") && text.EndsWith(")") && Depth(text.Substring(1, text.Length - 2)) == 0) text = text.Substring(1, text.Length - 2);
            int depth = 0, start = 0;
            bool quoted = false;
            var parts = new List<string>();
            for (int i = 0; i < text.Length; i++)
            {
                char c = text[i];
                if (c == '\'') quoted = !quoted;
                else if (!quoted && (c == '(' || c == '[')) depth++;
                else if (!quoted && (c == ')' || c == ']')) depth--;
                else if (!quoted && depth == 0 && string.Compare(text, i, " And ", 0, 5, StringComparison.OrdinalIgnoreCase) == 0) { parts.Add(text.Substring(start, i - start)); start = i + 5; i += 4; }
            }
            parts.Add(text.Substring(start));
            foreach (string p in parts)
            {
                string part = p.Trim();
                var m = Regex.Match(part, @"\[([^\]]+)\]");
                if (part == "" || !m.Success) continue;
                result[new OperandProperty(m.Groups[1].Value)] = CriteriaOperator.Parse(part);
            }
            return result;
        }
        static int Depth(string s) { int d = 0; foreach (char c in s) { if (c == '(') d++; else if (c == ')' && --d < 0) return -1; } return d; }
    }
}

namespace DevExpress.XtraPrinting
{
    /// <summary>A component a printable link can print.</summary>
    public interface IBasePrintable { }
}

namespace DevExpress.XtraPrinting
{
    public partial class PrintingSystemBase
    {
        /// <summary>A page break in the printed text: an empty line.</summary>
        public void InsertPageBreak(float position) { Lines.Add(""); }
    }
}

namespace DevExpress.Spreadsheet
{
    public class CellCollection
    {
        readonly Worksheet sheet;
        internal CellCollection(Worksheet sheet) { this.sheet = sheet; }
        public Cell this[int row, int column] { get { return new Cell(sheet, row, column); } }
    }
}
