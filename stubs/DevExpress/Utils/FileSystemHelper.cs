// Stand-in for DevExpress's WinForms library: DevExpress.Utils.Helpers.FileSystemHelper and FileSystemImageCache (shell icons of a file type).
using System.Drawing;

namespace DevExpress.Utils.Helpers
{
    public static class FileSystemHelper
    {
        // The shell's icon of a file type; with no shell here, the program's own icon drawn at the size asked for.
        public static Image GetImage(string extension, int type, Size size)
        {
            var bmp = new Bitmap(size.Width, size.Height);
            using (var g = Graphics.FromImage(bmp))
                g.DrawIcon(SystemIcons.WinLogo, new Rectangle(Point.Empty, size));
            return bmp;
        }
    }

    public class FileSystemImageCache
    {
        public static FileSystemImageCache Cache { get; } = new FileSystemImageCache();
        public bool EnableFileIconCaching { get; set; } = true;
    }
}
