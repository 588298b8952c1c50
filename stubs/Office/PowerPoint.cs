// Stand-in for PowerPoint's object model (Microsoft.Office.Interop.PowerPoint): an Application whose presentations
// are files opened from disk (path, name, Save/SaveAs writing the file) and the events the add-in handles. Slides
// are not modelled: a presentation is its file.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Microsoft.Office.Core;

namespace Microsoft.Office.Interop.PowerPoint
{
    public enum PpSaveAsFileType { ppSaveAsPresentation = 1, ppSaveAsDefault = 11, ppSaveAsOpenXMLPresentation = 24, ppSaveAsPDF = 32 }

    public delegate void EApplication_PresentationOpenEventHandler(Presentation Pres);
    public delegate void EApplication_PresentationBeforeCloseEventHandler(Presentation Pres, ref bool Cancel);
    public delegate void EApplication_WindowActivateEventHandler(Presentation Pres, DocumentWindow Wn);
    public delegate void EApplication_WindowDeactivateEventHandler(Presentation Pres, DocumentWindow Wn);

    public class DocumentWindow { public Presentation Presentation { get; internal set; } }

    public class Application
    {
        public event EApplication_PresentationOpenEventHandler PresentationOpen;
        public event EApplication_PresentationBeforeCloseEventHandler PresentationBeforeClose;
        public event EApplication_WindowActivateEventHandler WindowActivate;
        public event EApplication_WindowDeactivateEventHandler WindowDeactivate;

        public Application() { Presentations = new Presentations(this); }
        public string Version { get { return "16.0"; } }
        public Presentations Presentations { get; private set; }
        public Presentation ActivePresentation
        {
            get
            {
                if (Presentations.Count == 0) throw new InvalidOperationException("No presentation is open.");
                return Presentations.Active;
            }
        }

        // The host swallows an add-in handler's exception, as Office does.
        private static void Raise(Action a) { try { a(); } catch (Exception e) { Console.Error.WriteLine("add-in handler: " + e.GetType().Name + ": " + e.Message); } }
        internal void Opened(Presentation p)
        {
            if (PresentationOpen != null) Raise(() => PresentationOpen(p));
            if (WindowActivate != null) Raise(() => WindowActivate(p, p.Window));
        }
        internal bool BeforeClose(Presentation p)
        {
            bool cancel = false;
            if (PresentationBeforeClose != null) Raise(() => PresentationBeforeClose(p, ref cancel));
            if (!cancel && WindowDeactivate != null) Raise(() => WindowDeactivate(p, p.Window));
            return cancel;
        }
    }

    public class Presentations : IEnumerable
    {
        private readonly Application app;
        private readonly List<Presentation> list = new List<Presentation>();
        private int untitled;
        internal Presentations(Application a) { app = a; }
        internal Presentation Active { get { return list[list.Count - 1]; } }
        public int Count { get { return list.Count; } }
        public Presentation this[object index]
        {
            get { return index is string ? list.First(p => string.Equals(p.Name, (string)index, StringComparison.OrdinalIgnoreCase)) : list[Convert.ToInt32(index) - 1]; }
        }
        public IEnumerator GetEnumerator() { return list.ToList().GetEnumerator(); }

        public Presentation Open(string FileName, MsoTriState ReadOnly = MsoTriState.msoFalse, MsoTriState Untitled = MsoTriState.msoFalse, MsoTriState WithWindow = MsoTriState.msoTrue)
        {
            if (!File.Exists(FileName)) throw new FileNotFoundException("PowerPoint could not open the file.", FileName);
            var p = new Presentation(app, Path.GetFullPath(FileName)) { ReadOnly = ReadOnly == MsoTriState.msoTrue };
            list.Add(p);
            app.Opened(p);
            return p;
        }
        public Presentation Add(MsoTriState WithWindow = MsoTriState.msoTrue)
        {
            var p = new Presentation(app, null) { untitledName = "Presentation" + (++untitled) };
            list.Add(p);
            app.Opened(p);
            return p;
        }
        internal void Remove(Presentation p) { list.Remove(p); }
    }

    public class Presentation
    {
        private readonly Application app;
        private string fullName;
        internal Presentation(Application a, string file) { app = a; fullName = file; Saved = true; Window = new DocumentWindow { Presentation = this }; Slides = new Slides(this); }
        internal DocumentWindow Window { get; private set; }
        internal byte[] Content { get; set; }

        internal string untitledName;
        public string Name { get { return fullName == null ? untitledName : System.IO.Path.GetFileName(fullName); } }
        public string FullName { get { return fullName ?? Name; } }
        public string Path { get { return fullName == null ? "" : System.IO.Path.GetDirectoryName(fullName); } }
        public bool Saved { get; set; }
        public bool ReadOnly { get; internal set; }
        public Slides Slides { get; private set; }

        private byte[] Bytes() { return fullName != null && File.Exists(fullName) ? File.ReadAllBytes(fullName) : (Content ?? new byte[0]); }
        public void Save()
        {
            if (fullName == null) throw new InvalidOperationException("An untitled presentation is saved with SaveAs.");
            File.WriteAllBytes(fullName, Bytes());
            Saved = true;
        }
        public void SaveAs(string FileName, PpSaveAsFileType FileFormat = PpSaveAsFileType.ppSaveAsDefault, MsoTriState EmbedTrueTypeFonts = MsoTriState.msoTriStateMixed)
        {
            var target = System.IO.Path.GetFullPath(FileName);
            var b = Bytes();
            File.WriteAllBytes(target, b);
            fullName = target;
            Saved = true;
        }
        public void SaveCopyAs(string FileName, PpSaveAsFileType FileFormat = PpSaveAsFileType.ppSaveAsDefault, MsoTriState EmbedTrueTypeFonts = MsoTriState.msoTriStateMixed)
        {
            File.WriteAllBytes(System.IO.Path.GetFullPath(FileName), Bytes());
        }
        public void Close()
        {
            if (app.BeforeClose(this)) return;
            app.Presentations.Remove(this);
        }
    }

    public class Slides
    {
        private readonly Presentation owner;
        internal Slides(Presentation p) { owner = p; }
        /// <summary>The file's content becomes this presentation's (slides are not modelled).</summary>
        public int InsertFromFile(string FileName, int Index, int SlideStart = 1, int SlideEnd = -1)
        {
            owner.Content = File.ReadAllBytes(FileName);
            owner.Saved = false;
            return 1;
        }
    }
}
