// Stand-in for Chilkat's .NET library (Chilkat.JsonObject), over Newtonsoft.Json: load a JSON
// document, read and update string members by path, and emit it again.
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace Chilkat
{
    public class JsonObject
    {
        private JObject root = new JObject();

        public bool EmitCompact { get; set; } = true;
        public string LastErrorText { get; private set; } = "";

        public bool Load(string json)
        {
            try { root = JObject.Parse(json ?? ""); LastErrorText = ""; return true; }
            catch (JsonException ex) { root = new JObject(); LastErrorText = ex.Message; return false; }
        }

        // The string at a path such as "access_token" or "a.b"; Nothing when it is absent.
        public string StringOf(string jsonPath) => (string)root.SelectToken(jsonPath);

        public bool UpdateString(string jsonPath, string value)
        {
            var token = root.SelectToken(jsonPath);
            if (token != null) token.Replace(new JValue(value));
            else root[jsonPath] = value;
            return true;
        }

        public string Emit() => root.ToString(EmitCompact ? Formatting.None : Formatting.Indented);

        public void Dispose() { }
    }
}
