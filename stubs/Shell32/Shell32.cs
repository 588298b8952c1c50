// Stand-in for the Shell32 COM library (Windows shell folders). Shell.NameSpace opens a folder
// path through System.IO; the shell's special folders (such as the network neighbourhood) do not
// exist here, so NameSpace gives Nothing for them, as the shell does for a folder it cannot open.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;

namespace Shell32
{
    public enum ShellSpecialFolderConstants
    {
        ssfDESKTOP = 0, ssfPROGRAMS = 2, ssfCONTROLS = 3, ssfPRINTERS = 4, ssfPERSONAL = 5,
        ssfFAVORITES = 6, ssfSTARTUP = 7, ssfRECENT = 8, ssfSENDTO = 9, ssfBITBUCKET = 10,
        ssfSTARTMENU = 11, ssfDESKTOPDIRECTORY = 16, ssfDRIVES = 17, ssfNETWORK = 18, ssfNETHOOD = 19
    }

    public class Shell
    {
        public Folder NameSpace(object vDir)
        {
            var path = vDir as string;
            if (string.IsNullOrEmpty(path) || !Directory.Exists(path)) return null;
            return new Folder(new DirectoryInfo(path));
        }
    }

    public class Folder
    {
        private readonly DirectoryInfo dir;
        internal Folder(DirectoryInfo dir) { this.dir = dir; }
        public string Title => dir.Name;

        public FolderItems Items()
        {
            var list = new List<FolderItem>();
            foreach (var info in dir.GetFileSystemInfos()) list.Add(new FolderItem(info));
            return new FolderItems(list);
        }
    }

    public class FolderItems : IEnumerable
    {
        private readonly List<FolderItem> items;
        internal FolderItems(List<FolderItem> items) { this.items = items; }
        public int Count => items.Count;
        public FolderItem Item(object index) => items[Convert.ToInt32(index)];
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public class FolderItem
    {
        private readonly FileSystemInfo info;
        internal FolderItem(FileSystemInfo info) { this.info = info; }
        public string Name => info.Name;
        public string Path => info.FullName;
        public bool IsFolder => info is DirectoryInfo;
        // The shell's type text, as Explorer shows it for a folder or a file.
        public string Type => IsFolder ? "File folder" : (info.Extension.TrimStart('.').ToUpperInvariant() + " File");
        public DateTime ModifyDate => info.LastWriteTime;
        public int Size => info is FileInfo f ? (int)Math.Min(f.Length, int.MaxValue) : 0;
    }
}
