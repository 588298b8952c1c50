// Stand-in for Word's object model (Microsoft.Office.Interop.Word): an Application whose documents
// are files opened from disk (path, name, Save/SaveAs writing the file) and the events the add-in handles. Text
// is not modelled: a document is its file.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Microsoft.Office.Core;
using Microsoft.Office.StandIn;

namespace Microsoft.Office.Interop.Word
{
    public enum WdSaveFormat { wdFormatDocument = 0, wdFormatPDF = 17, wdFormatXMLDocument = 12, wdFormatDocumentDefault = 16 }

    public delegate void ApplicationEvents4_DocumentOpenEventHandler(Document Pres);
    public delegate void ApplicationEvents4_DocumentBeforeCloseEventHandler(Document Pres, ref bool Cancel);
    public delegate void ApplicationEvents4_WindowActivateEventHandler(Document Pres, Window Wn);
    public delegate void ApplicationEvents4_WindowDeactivateEventHandler(Document Pres, Window Wn);

    public class Window { public Document Document { get; internal set; } }

    public class Application
    {
        public event ApplicationEvents4_DocumentOpenEventHandler DocumentOpen;
        public event ApplicationEvents4_DocumentBeforeCloseEventHandler DocumentBeforeClose;
        public event ApplicationEvents4_WindowActivateEventHandler WindowActivate;
        public event ApplicationEvents4_WindowDeactivateEventHandler WindowDeactivate;

        public Application() { Documents = new Documents(this); }
        /// <summary>
        /// Fixed at 16.0 here; Word reports its installed version.
        /// </summary>
        public string Version { get { return "16.0"; } }
        public Documents Documents { get; private set; }
        public Document ActiveDocument
        {
            get
            {
                if (Documents.Count == 0) throw new InvalidOperationException("No document is open.");
                return Documents.Active;
            }
        }

        // The host swallows an add-in handler's exception, as Office does.
        private static void Raise(Action a) { try { a(); } catch (Exception e) { Console.Error.WriteLine("add-in handler: " + e.GetType().Name + ": " + e.Message); } }
        internal void Opened(Document p)
        {
            if (DocumentOpen != null) Raise(() => DocumentOpen(p));
            if (WindowActivate != null) Raise(() => WindowActivate(p, p.Window));
        }
        internal bool BeforeClose(Document p)
        {
            bool cancel = false;
            if (DocumentBeforeClose != null) Raise(() => DocumentBeforeClose(p, ref cancel));
            if (!cancel && WindowDeactivate != null) Raise(() => WindowDeactivate(p, p.Window));
            return cancel;
        }
    }

    public class Documents : HostFiles<Document>
    {
        private readonly Application app;
        internal Documents(Application a) { app = a; }

        public Document Open(string FileName, object ConfirmConversions = null, object ReadOnly = null, object AddToRecentFiles = null)
        {
            if (!File.Exists(FileName)) throw new FileNotFoundException("Word could not open the file.", FileName);
            // ConfirmConversions and AddToRecentFiles are ignored, and only a boxed true makes the
            // document read-only; Word honours all of them.
            var p = new Document(app, HostFile.Given(FileName)) { ReadOnly = ReadOnly is bool && (bool)ReadOnly };
            list.Add(p);
            app.Opened(p);
            return p;
        }
        public Document Add(object Template = null, object NewTemplate = null, object DocumentType = null, object Visible = null)
        {
            var p = new Document(app, null) { untitledName = "Document" + (++untitled) };
            list.Add(p);
            app.Opened(p);
            return p;
        }
    }

    public class Document : HostFile
    {
        private readonly Application app;
        internal Document(Application a, string file) : base(file) { app = a; Window = new Window { Document = this }; rng = new Range(this); }
        internal Window Window { get; private set; }
        private readonly Range rng;
        /// <summary>
        /// Start and End are ignored and one shared Range comes back each time, whereas Word
        /// returns a range over those positions.
        /// </summary>
        public Range Range(object Start = null, object End = null) { return rng; }

        public void Save() { WriteInPlace("document"); }
        /// <summary>
        /// FileFormat is ignored here; Word saves in the format asked for, PDF included.
        /// </summary>
        public void SaveAs2(object FileName = null, object FileFormat = null) { WriteAs(FileName); }
        public void Close(object SaveChanges = null, object OriginalFormat = null, object RouteDocument = null)
        {
            if (app.BeforeClose(this)) return;
            app.Documents.Remove(this);
        }
    }

    public class Range
    {
        private readonly Document owner;
        internal Range(Document p) { owner = p; }
        /// <summary>The file's content becomes this document's (text is not modelled).</summary>
        public void InsertFile(string FileName, object Range = null, object ConfirmConversions = null, object Link = null, object Attachment = null)
        {
            // The file replaces the whole document instead of being inserted at this range as in
            // Word.
            owner.Content = File.ReadAllBytes(FileName);
            owner.Saved = false;
        }
    }
}
