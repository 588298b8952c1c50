/*
 * Registers the GdPicture.NET.10 assembly next to this executable for COM by running regasm.exe:
 * first from the 32-bit .NET Framework folder, then from Framework64 on a 64-bit system. Each
 * regasm run finishes before the next starts. Only the 32-bit pass shows a message when regasm is
 * missing; the 64-bit pass skips silently.
 */
namespace GdPictureComReg {
    [Microsoft.VisualBasic.CompilerServices.StandardModule]
    internal static class modGdPictureComReg {
        private const string MODULE_NAME = "GdPicture.NET.10";

        [System.STAThread]
        public static void Main() {
            // The 32-bit pass always runs, and it is the only pass that alerts on failure.
            register(false, true);
            // IntPtr.Size is 8 when this process runs as 64-bit; PROCESSOR_ARCHITEW6432 is set when
            // a 32-bit process runs on a 64-bit system.
            if (System.IntPtr.Size == 8 || System.Environment.GetEnvironmentVariable("PROCESSOR_ARCHITEW6432") != null) {
                register(true, false);
            }
        }

        private static void register(bool x64, bool alertIfAny) {
            string appDir = GdPictureComReg.My.MyProject.Application.Info.DirectoryPath;
            string arguments;
            string frameworkDir;
            bool found = false;
            string regasmPath = "";

            if (!x64) {
                frameworkDir = System.Environment.GetEnvironmentVariable("SystemRoot") + "\\Microsoft.NET\\Framework\\";
            } else {
                frameworkDir = System.Environment.GetEnvironmentVariable("SystemRoot") + "\\Microsoft.NET\\Framework64\\";
            }

            // v2.0.50727 is checked before v4.0.30319, so that runtime's regasm is used when both
            // exist.
            if (System.IO.File.Exists(frameworkDir + "v2.0.50727\\regasm.exe")) {
                regasmPath = frameworkDir + "v2.0.50727\\regasm.exe";
                found = true;
            } else if (System.IO.File.Exists(frameworkDir + "v4.0.30319\\regasm.exe")) {
                regasmPath = frameworkDir + "v4.0.30319\\regasm.exe";
                found = true;
            }

            // Example: an app folder of C:\App gives "C:\App\GdPicture.NET.10.dll" /codebase /tlb,
            // with the quotes guarding paths that contain spaces.
            arguments = "\"" + appDir + "\\" + MODULE_NAME + ".dll\" /codebase /tlb";
            if (x64) {
                // The 64-bit pass names its type library GdPicture.NET.10.64.tlb, so it does not
                // overwrite the one the 32-bit pass wrote.
                arguments += ":" + MODULE_NAME + ".64.tlb";
            }

            if (found) {
                System.Diagnostics.Process process = System.Diagnostics.Process.Start(regasmPath, arguments);
                // Waiting keeps the two passes in order; regasm's exit code is not checked.
                process.WaitForExit();
            } else if (alertIfAny) {
                Microsoft.VisualBasic.Interaction.MsgBox("regasm not found. You will have to register the COM interop edition manually.", Microsoft.VisualBasic.MsgBoxStyle.OkOnly, null);
            }
        }
    }
}
