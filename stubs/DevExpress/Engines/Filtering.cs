// Stand-in for DevExpress's filter criteria (DevExpress.Data.Filtering): a criterion parsed from its text form as a
// plain holder of that text; property operands compare by name.
using System.Collections.Generic;

namespace DevExpress.Data.Filtering
{
    public class CriteriaOperator
    {
        public string Text { get; protected set; }
        /// <summary>
        /// Unlike DevExpress, which parses the text into an operator tree, fills ? placeholders
        /// from parameters and throws on bad syntax, this stub keeps the text and ignores
        /// parameters.
        /// </summary>
        public static CriteriaOperator Parse(string text, params object[] parameters) { return new CriteriaOperator { Text = text }; }
        public override string ToString() { return Text; }
        public static CriteriaOperator And(IEnumerable<CriteriaOperator> operands)
        {
            var texts = System.Linq.Enumerable.ToList(System.Linq.Enumerable.Select(System.Linq.Enumerable.Where(operands, o => o != null), o => o.Text));
            return texts.Count == 0 ? null : new CriteriaOperator { Text = texts.Count == 1 ? texts[0] : "(" + string.Join(" And ", texts) + ")" };
        }
        public static string ToString(CriteriaOperator criteria) { return criteria == null ? "" : criteria.Text; }
    }
    public class OperandProperty : CriteriaOperator
    {
        public OperandProperty(string propertyName) { PropertyName = propertyName; Text = "[" + propertyName + "]"; }
        public string PropertyName { get; }
        public override bool Equals(object obj) { return obj is OperandProperty o && o.PropertyName == PropertyName; }
        public override int GetHashCode() { return (PropertyName ?? "").GetHashCode(); }
    }
}
