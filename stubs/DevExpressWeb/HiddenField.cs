// Stand-in for DevExpress's ASPxHiddenField: a dictionary of values kept in a hidden input (JSON) across post-backs.
using System;
using System.Collections.Generic;
using System.Web.Script.Serialization;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace DevExpress.Web
{
    public class ASPxHiddenField : HiddenField
    {
        readonly Dictionary<string, object> values = new Dictionary<string, object>();
        public string ClientInstanceName { get; set; }
        public object this[string key] { get { object v; return values.TryGetValue(key, out v) ? v : null; } set { values[key] = value; } }
        public bool Contains(string key) { return values.ContainsKey(key); }
        public object Get(string key) { return this[key]; }
        public void Set(string key, object value) { values[key] = value; }
        public void Add(string key, object value) { values[key] = value; }
        public void Remove(string key) { values.Remove(key); }
        public void Clear() { values.Clear(); }
        public int Count { get { return values.Count; } }

        protected override bool LoadPostData(string postDataKey, System.Collections.Specialized.NameValueCollection postCollection)
        {
            bool changed = base.LoadPostData(postDataKey, postCollection);
            values.Clear();
            if (!string.IsNullOrEmpty(Value))
                foreach (var kv in new JavaScriptSerializer().Deserialize<Dictionary<string, object>>(Value)) values[kv.Key] = kv.Value;
            return changed;
        }
        protected override void OnPreRender(EventArgs e)
        {
            Value = new JavaScriptSerializer().Serialize(values);
            base.OnPreRender(e);
        }
    }
}
