// Stand-in for the CADImport library (CAD drawing import and export): plain stand-in. There is no
// CAD engine here: an image loads no entities, and export writes nothing.
using System;
using System.IO;

namespace CADImport
{
    public enum DrawGraphicsMode { Default = 0, SourceCopy = 1 }

    public static class Protection
    {
        public static void Register(string userName, string eMail, string key, bool multiUser) { }
    }

    public class CADImage : IDisposable
    {
        public bool UseDoubleBuffering { get; set; } = true;
        public DrawGraphicsMode GraphicsOutMode { get; set; }
        public bool IsDraw3DAxes { get; set; }
        public bool UseSHXFonts { get; set; }

        // The image class for a file's extension (one class here for every CAD format).
        public static CADImage CreateImageByExtension(string fileName) => new CADImage();

        public void LoadFromFile(string fileName) { }
        public void LoadFromStream(Stream stream) { }
        public void GetExtents() { }
        public void Dispose() { }
    }
}

namespace CADImport.Export
{
    public class CADToPDF : IDisposable
    {
        public CADToPDF(CADImage image) { }
        public void SaveToFile(string fileName) { }
        public void Dispose() { }
    }
}
