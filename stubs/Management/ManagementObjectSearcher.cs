// Stand-in for Windows Management Instrumentation (System.Management), which Mono lacks: object paths, WQL queries, searcher and result collection.
using System.Collections;
using System.Collections.Generic;
using System.Text.RegularExpressions;

namespace System.Management
{
    public class ManagementPath
    {
        public ManagementPath(string path)
        {
            Path = path ?? "";
            int eq = Path.IndexOf('=');
            string head = eq < 0 ? Path : Path.Substring(0, eq);
            int colon = head.LastIndexOf(':');
            NamespacePath = colon < 0 ? "" : head.Substring(0, colon);
            head = head.Substring(colon + 1).Trim();
            int dot = head.IndexOf('.');
            ClassName = dot < 0 ? head : head.Substring(0, dot);
            if (eq < 0) return;
            KeyName = dot < 0 ? "" : head.Substring(dot + 1).Trim();
            string v = Path.Substring(eq + 1).Trim();
            if (v.Length >= 2 && (v[0] == '\'' || v[0] == '"') && v[v.Length - 1] == v[0]) v = v.Substring(1, v.Length - 2);
            KeyValue = Regex.Replace(v, @"\\(.)", "$1");
        }

        public string Path { get; }
        public string NamespacePath { get; }
        public string ClassName { get; }
        internal string KeyName { get; }
        internal string KeyValue { get; }
        public override string ToString() => Path;
    }

    public class SelectQuery
    {
        public SelectQuery(string queryOrClassName)
        {
            QueryString = Regex.IsMatch(queryOrClassName ?? "", @"^\s*select\s", RegexOptions.IgnoreCase) ? queryOrClassName : "select * from " + queryOrClassName;
        }

        public string QueryString { get; set; }
    }

    public class ManagementObjectSearcher : IDisposable
    {
        /// <summary>
        /// Only "select &lt;columns&gt; from &lt;class&gt;" with at most one where clause of the
        /// form prop = 'value' or "value" matches. Get throws ManagementException for any other
        /// WQL, such as and, or, like or comparisons other than =, which System.Management hands to
        /// WMI to evaluate.
        /// </summary>
        static readonly Regex Wql = new Regex(@"^\s*select\s+(?<cols>.+?)\s+from\s+(?<cls>\w+)(\s+where\s+(?<prop>\w+)\s*=\s*(?<q>['""])(?<val>.*?)\k<q>)?\s*$", RegexOptions.IgnoreCase | RegexOptions.Singleline);

        public ManagementObjectSearcher(string queryString) : this(new SelectQuery(queryString)) { }
        public ManagementObjectSearcher(SelectQuery query) { Query = query; }

        public SelectQuery Query { get; set; }

        public ManagementObjectCollection Get()
        {
            var m = Wql.Match(Query.QueryString ?? "");
            if (!m.Success) throw new ManagementException("Invalid query");
            string cls = m.Groups["cls"].Value, cols = m.Groups["cols"].Value.Trim();
            var list = new List<ManagementObject>();
            // The class is always looked up with an empty namespace path. This searcher has no
            // constructor that takes a scope, unlike System.Management's.
            foreach (var props in Wmi.Instances("", cls))
            {
                if (m.Groups["prop"].Success && !string.Equals(Convert.ToString(Wmi.Value(props, m.Groups["prop"].Value)), m.Groups["val"].Value, StringComparison.OrdinalIgnoreCase)) continue;
                var row = props;
                if (cols != "*")
                {
                    row = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
                    row[Wmi.KeyOf(cls)] = Wmi.Value(props, Wmi.KeyOf(cls));
                    foreach (var c in cols.Split(',')) row[c.Trim()] = Wmi.Value(props, c.Trim());
                }
                list.Add(new ManagementObject(cls, row));
            }
            return new ManagementObjectCollection(list);
        }

        public void Dispose() { }
    }

    public class ManagementObjectCollection : ICollection, IDisposable
    {
        readonly List<ManagementObject> items;
        internal ManagementObjectCollection(List<ManagementObject> items) { this.items = items; }

        public int Count => items.Count;
        public bool IsSynchronized => false;
        public object SyncRoot => this;
        public void CopyTo(Array array, int index) => ((ICollection)items).CopyTo(array, index);
        public ManagementObjectEnumerator GetEnumerator() => new ManagementObjectEnumerator(items);
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
        public void Dispose() { }

        public class ManagementObjectEnumerator : IEnumerator, IDisposable
        {
            readonly List<ManagementObject> items;
            int i = -1;
            internal ManagementObjectEnumerator(List<ManagementObject> items) { this.items = items; }
            public ManagementBaseObject Current => items[i];
            object IEnumerator.Current => Current;
            public bool MoveNext() => ++i < items.Count;
            public void Reset() => i = -1;
            public void Dispose() { }
        }
    }
}
