// Stand-in for the UnrarNET/RARNET wrapper of the unRAR library: Decompressor unpacks every entry
// of a RAR archive, handing the work on to SharpCompress.
using System.IO;
using SharpCompress.Archives;
using SharpCompress.Archives.Rar;
using SharpCompress.Common;

namespace RARNET
{
    public class Decompressor
    {
        private readonly string archivePath;

        public Decompressor(string archivePath) { this.archivePath = archivePath; }

        public void UnPackAll(string destinationPath)
        {
            Directory.CreateDirectory(destinationPath);
            using (var archive = RarArchive.Open(archivePath))
            {
                foreach (var entry in archive.Entries)
                {
                    if (entry.IsDirectory) continue;
                    entry.WriteToDirectory(destinationPath, new ExtractionOptions { ExtractFullPath = true, Overwrite = true });
                }
            }
        }
    }
}
