// Stand-in for PowerPoint's object model (Microsoft.Office.Interop.PowerPoint): an Application whose presentations
// are files opened from disk (path, name, Save/SaveAs writing the file) and the events the add-in handles. Slides
// are not modelled: a presentation is its file.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Microsoft.Office.Core;
using Microsoft.Office.StandIn;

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
        /// <summary>
        /// Fixed at 16.0 here; PowerPoint reports its installed version.
        /// </summary>
        public string Version { get { return "16.0"; } }
        public Presentations Presentations { get; private set; }
        public Presentation ActivePresentation
        {
            get
            {
                // PowerPoint raises a COMException here instead.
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

    public class Presentations : HostFiles<Presentation>
    {
        private readonly Application app;
        internal Presentations(Application a) { app = a; }

        /// <summary>
        /// Untitled and WithWindow are ignored here, so every file opens titled and with a window;
        /// PowerPoint honours both.
        /// </summary>
        public Presentation Open(string FileName, MsoTriState ReadOnly = MsoTriState.msoFalse, MsoTriState Untitled = MsoTriState.msoFalse, MsoTriState WithWindow = MsoTriState.msoTrue)
        {
            if (!File.Exists(FileName)) throw new FileNotFoundException("PowerPoint could not open the file.", FileName);
            var p = new Presentation(app, HostFile.Given(FileName)) { ReadOnly = ReadOnly == MsoTriState.msoTrue };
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
    }

    public class Presentation : HostFile
    {
        private readonly Application app;
        internal Presentation(Application a, string file) : base(file) { app = a; Window = new DocumentWindow { Presentation = this }; Slides = new Slides(this); }
        internal DocumentWindow Window { get; private set; }
        public Slides Slides { get; private set; }

        public void Save() { WriteInPlace("presentation"); }
        /// <summary>
        /// FileFormat and EmbedTrueTypeFonts are ignored here; PowerPoint saves in the format asked
        /// for, PDF included.
        /// </summary>
        public void SaveAs(string FileName, PpSaveAsFileType FileFormat = PpSaveAsFileType.ppSaveAsDefault, MsoTriState EmbedTrueTypeFonts = MsoTriState.msoTriStateMixed) { WriteAs(FileName); }
        public void SaveCopyAs(string FileName, PpSaveAsFileType FileFormat = PpSaveAsFileType.ppSaveAsDefault, MsoTriState EmbedTrueTypeFonts = MsoTriState.msoTriStateMixed) { WriteCopy(FileName); }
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
            // Index, SlideStart and SlideEnd are ignored, the file replaces the whole presentation
            // and 1 is always returned; PowerPoint inserts that slide range at Index and returns
            // how many slides it inserted.
            owner.Content = File.ReadAllBytes(FileName);
            owner.Saved = false;
            return 1;
        }
    }
}
