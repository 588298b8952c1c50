// Stand-in support shared by the Excel, Word and PowerPoint stand-ins (Excel.cs, Word.cs, PowerPoint.cs): a host's
// open files (workbooks, documents, presentations), each being its file on disk: its name and path, its saved state
// and the bytes Save/SaveAs write (the file's, or the content put in by an insert or copy).
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace Microsoft.Office.StandIn
{
    public abstract class HostFile
    {
        internal string fullName;
        internal string untitledName;
        internal byte[] Content;
        protected HostFile(string file) { fullName = file; Saved = true; }

        // The name as the add-in gave it (a host reports a file by the path it opened): split on '\\' and '/' alike.
        public string Name { get { return fullName == null ? untitledName : fullName.Substring(fullName.LastIndexOfAny(new[] { '\\', '/' }) + 1); } }
        public string FullName { get { return fullName ?? Name; } }
        public string Path { get { return fullName == null ? "" : fullName.Substring(0, Math.Max(fullName.LastIndexOfAny(new[] { '\\', '/' }), 0)); } }
        public bool Saved { get; set; }
        public bool ReadOnly { get; internal set; }

        internal byte[] Bytes() { return fullName != null && File.Exists(fullName) ? File.ReadAllBytes(fullName) : (Content ?? new byte[0]); }
        /// <summary>Save: the file written in place; an untitled one (named by kind in the error) has no place.</summary>
        internal void WriteInPlace(string kind)
        {
            if (fullName == null) throw new InvalidOperationException("An untitled " + kind + " is saved with SaveAs.");
            File.WriteAllBytes(fullName, Bytes());
            Saved = true;
        }
        /// <summary>SaveAs: the file written under the new name, which it takes.</summary>
        internal void WriteAs(object fileName)
        {
            var target = Given((string)fileName);
            File.WriteAllBytes(target, Bytes());
            fullName = target;
            Saved = true;
        }
        /// <summary>A file's name as the host keeps it: as given when rooted, else made full.</summary>
        internal static string Given(string file) { return System.IO.Path.IsPathRooted(file) ? file : System.IO.Path.GetFullPath(file); }
        internal void WriteCopy(object fileName) { File.WriteAllBytes(System.IO.Path.GetFullPath((string)fileName), Bytes()); }
    }

    /// <summary>The open files, the last opened or activated being the active one; by name or 1-based index.</summary>
    public abstract class HostFiles<T> : IEnumerable where T : HostFile
    {
        internal readonly List<T> list = new List<T>();
        internal int untitled;
        internal T Active { get { return list[list.Count - 1]; } }
        public int Count { get { return list.Count; } }
        public T this[object index]
        {
            get { return index is string ? list.First(p => string.Equals(p.Name, (string)index, StringComparison.OrdinalIgnoreCase)) : list[Convert.ToInt32(index) - 1]; }
        }
        public IEnumerator GetEnumerator() { return list.ToList().GetEnumerator(); }
        internal void Remove(T p) { list.Remove(p); }
    }
}
