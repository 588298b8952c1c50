// Stand-in for Chilkat's .NET library (Chilkat.Global): the unlock call. Chilkat runs any code it
// does not know in its trial mode, so the unlock succeeds here too.
namespace Chilkat
{
    public class Global
    {
        public string LastErrorText { get; private set; } = "";
        public bool UnlockBundle(string unlockCode) { LastErrorText = ""; return true; }
        public void Dispose() { }
    }
}
