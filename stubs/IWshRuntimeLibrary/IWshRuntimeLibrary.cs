// Stand-in for the Windows Script Host COM library (IWshRuntimeLibrary): shortcut creation.
// Windows .lnk shortcuts do not exist here, so Save keeps the settings and writes nothing.
namespace IWshRuntimeLibrary
{
    public interface IWshShortcut
    {
        string FullName { get; }
        string TargetPath { get; set; }
        string Description { get; set; }
        string IconLocation { get; set; }
        void Save();
    }

    public class WshShellClass
    {
        // Typed as object, as in the COM interop assembly; callers cast it to IWshShortcut.
        public object CreateShortcut(string PathLink) => new WshShortcut(PathLink);
    }

    internal class WshShortcut : IWshShortcut
    {
        public WshShortcut(string fullName) { FullName = fullName; }
        public string FullName { get; }
        public string TargetPath { get; set; } = "";
        public string Description { get; set; } = "";
        public string IconLocation { get; set; } = "";
        public void Save() { }
    }
}
