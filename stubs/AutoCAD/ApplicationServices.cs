// Stand-in for AutoCAD's application services (a plain stand-in, not AutoCAD): the host application, its document
// collection and documents. A drawing is a plain file: opening reads its bytes, saving writes them.
using System;
using System.Collections.Generic;
using System.IO;
using Autodesk.AutoCAD.DatabaseServices;

namespace Autodesk.AutoCAD.ApplicationServices
{
    // The host program; making it is the host's start: the ribbon and, as AutoCAD starts, one new drawing
    // (Drawing1.dwg, not yet saved) in the document collection.
    public class Application
    {
        public Application()
        {
            Core.Application.DocumentManager = new DocumentCollection();
            Core.Application.DocumentManager.Add(new Document(Core.Application.DocumentManager, "Drawing1.dwg", new byte[0]));
            Autodesk.Windows.ComponentManager.Ribbon = new Autodesk.Windows.RibbonControl();
        }
        public static DocumentCollection DocumentManager { get { return Core.Application.DocumentManager; } }
    }

    public class DocumentCollection
    {
        internal readonly List<Document> docs = new List<Document>();
        public int Count { get { return docs.Count; } }
        public Document MdiActiveDocument { get; set; }
        public Document Open(string fileName) { return Add(new Document(this, fileName, File.ReadAllBytes(fileName))); }
        internal Document Add(Document doc)
        {
            docs.Add(doc);
            MdiActiveDocument = doc;
            return doc;
        }
        internal void Close(Document doc)
        {
            docs.Remove(doc);
            if (MdiActiveDocument == doc) MdiActiveDocument = docs.Count > 0 ? docs[docs.Count - 1] : null;
        }
    }

    public class Document
    {
        private readonly DocumentCollection owner;
        internal Document(DocumentCollection owner, string fileName, byte[] content)
        {
            this.owner = owner;
            Database = new Database(this, content);
            Name = fileName;
            Window = new Window(this);
        }
        public string Name { get; internal set; }
        public Database Database { get; private set; }
        public Window Window { get; private set; }
        public void CloseAndDiscard() { owner.Close(this); }
        public void CloseAndSave(string fileName)
        {
            Database.SaveAs(fileName, true, DwgVersion.AC1027, Database.SecurityParameters);
            owner.Close(this);
        }
        internal void Activate() { owner.MdiActiveDocument = this; }
        internal void Close() { owner.Close(this); }
    }

    public class Window
    {
        private readonly Document doc;
        internal Window(Document doc) { this.doc = doc; }
        public void Close() { doc.Close(); }
        public void Focus() { doc.Activate(); }
    }
}

namespace Autodesk.AutoCAD.ApplicationServices.Core
{
    public static class Application
    {
        public static DocumentCollection DocumentManager { get; set; }
    }
}

namespace Autodesk.AutoCAD.DatabaseServices
{
    public enum DwgVersion { AC1027 }

    public class SecurityParameters { }

    // The drawing's content: the bytes of its file.
    public class Database
    {
        private readonly Autodesk.AutoCAD.ApplicationServices.Document doc;
        private readonly byte[] content;
        internal Database(Autodesk.AutoCAD.ApplicationServices.Document doc, byte[] content) { this.doc = doc; this.content = content; }
        public SecurityParameters SecurityParameters { get { return null; } }
        // Writes the drawing to fileName, which becomes the document's name.
        public void SaveAs(string fileName, bool bBakAndRename, DwgVersion version, SecurityParameters security)
        {
            File.WriteAllBytes(fileName, content);
            doc.Name = fileName;
        }
    }
}

namespace Autodesk.AutoCAD.Runtime
{
    public interface IExtensionApplication
    {
        void Initialize();
        void Terminate();
    }
}
