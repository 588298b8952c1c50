// Stand-in for DevExpress's WinForms library: DevExpress.Compression.ZipArchive over the framework's ZipFile.
using System;
using System.IO;
using System.IO.Compression;

namespace DevExpress.Compression
{
    public class ZipArchive : IDisposable
    {
        readonly string path;
        ZipArchive(string path) { this.path = path; }
        public static ZipArchive Read(string fileName) => File.Exists(fileName) ? new ZipArchive(fileName) : throw new FileNotFoundException(fileName);
        public void Extract(string directory) => ZipFile.ExtractToDirectory(path, directory);
        public void Dispose() { }
    }
}
