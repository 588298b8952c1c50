// Stand-in for DevExpress's WinForms library: DevExpress.Compression.ZipArchive over the framework's ZipFile.
using System;
using System.IO;
using System.IO.Compression;

namespace DevExpress.Compression
{
    public class ZipArchive : IDisposable
    {
        readonly string path;
        readonly System.Collections.Generic.List<(string Source, string Root)> directories = new System.Collections.Generic.List<(string, string)>();
        ZipArchive(string path) { this.path = path; }
        /// <summary>A new archive to fill (AddDirectory) and Save.</summary>
        public ZipArchive() { }
        public void AddDirectory(string directory, string pathInArchive) { directories.Add((directory, (pathInArchive ?? "").Trim('/', '\\'))); }
        public void Save(string fileName)
        {
            if (File.Exists(fileName)) File.Delete(fileName);
            using (var zip = ZipFile.Open(fileName, ZipArchiveMode.Create))
                foreach (var d in directories)
                    foreach (string f in Directory.GetFiles(d.Source, "*", SearchOption.AllDirectories))
                    {
                        string rel = f.Substring(d.Source.TrimEnd('/', '\\').Length).TrimStart('/', '\\').Replace('\\', '/');
                        zip.CreateEntryFromFile(f, d.Root.Length > 0 ? d.Root + "/" + rel : rel);
                    }
        }
        public static ZipArchive Read(string fileName) => File.Exists(fileName) ? new ZipArchive(fileName) : throw new FileNotFoundException(fileName);
        public void Extract(string directory) => ZipFile.ExtractToDirectory(path, directory);
        /// <summary>
        /// Does nothing here; DevExpress's ZipArchive releases the streams it holds open when
        /// disposed.
        /// </summary>
        public void Dispose() { }
    }
}
