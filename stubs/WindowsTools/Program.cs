// Stand-in for the Windows tools that 014's installer class (fmrser) runs from the program's folder and waits for:
// regsvr32 (wshom.ocx), RegAsm (dvValid.dll) and InstallUtil (the services). Their work, COM registration and Windows
// services, is not here: it does nothing, says what it was asked to do and ends, so the class goes on as after the tool.
using System;
using System.IO;

namespace WindowsTools
{
    static class Program
    {
        static int Main(string[] args)
        {
            Console.WriteLine(Path.GetFileNameWithoutExtension(Environment.GetCommandLineArgs()[0]) + " " + string.Join(" ", args) + ": a Windows tool, not run here");
            return 0;
        }
    }
}
