// Stand-in for DevExpress's filter criteria (DevExpress.Data.Filtering): a criterion parsed from its text form as a
// plain holder of that text; property operands compare by name.
namespace DevExpress.Data.Filtering
{
    public class CriteriaOperator
    {
        public string Text { get; protected set; }
        public static CriteriaOperator Parse(string text, params object[] parameters) { return new CriteriaOperator { Text = text }; }
        public override string ToString() { return Text; }
    }
    public class OperandProperty : CriteriaOperator
    {
        public OperandProperty(string propertyName) { PropertyName = propertyName; Text = "[" + propertyName + "]"; }
        public string PropertyName { get; }
        public override bool Equals(object obj) { return obj is OperandProperty o && o.PropertyName == PropertyName; }
        public override int GetHashCode() { return (PropertyName ?? "").GetHashCode(); }
    }
}
