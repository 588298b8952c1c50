// Stand-in for the Windows Installer COM object that CreateObject("WindowsInstaller.Installer")
// makes. There is no COM here: Mono's CreateObject looks through the program's folder for a class
// whose ProgId attribute (or full name) matches, and makes that. Only Version is read.
using System.Runtime.InteropServices;

namespace WindowsInstaller
{
    [ProgId("WindowsInstaller.Installer")]
    public class Installer
    {
        // The version of Windows Installer that the setup check asks for (4.5 or later).
        public string Version => "5.0.0.0";
    }
}
