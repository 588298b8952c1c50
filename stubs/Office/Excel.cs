// Stand-in for Excel's object model (Microsoft.Office.Interop.Excel) and VSTO's Excel workbook wrapper: an
// Application whose workbooks are files opened from disk (path, name, Save/SaveAs writing the file), the events the
// add-in handles, custom document properties and each sheet's page setup footers. Cells are not modelled: a workbook
// is its file and its sheets.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Microsoft.Office.Core;
using Microsoft.Office.StandIn;

namespace Microsoft.Office.Interop.Excel
{
    public enum XlSaveAsAccessMode { xlNoChange = 1, xlShared = 2, xlExclusive = 3 }
    public enum XlFixedFormatType { xlTypePDF = 0, xlTypeXPS = 1 }
    public enum XlFixedFormatQuality { xlQualityStandard = 0, xlQualityMinimum = 1 }
    public enum XlFileFormat { xlWorkbookDefault = 51, xlExcel8 = 56, xlOpenXMLWorkbook = 51 }

    public delegate void AppEvents_WorkbookOpenEventHandler(Workbook Wb);
    public delegate void AppEvents_WorkbookActivateEventHandler(Workbook Wb);
    public delegate void AppEvents_WorkbookBeforeSaveEventHandler(Workbook Wb, bool SaveAsUI, ref bool Cancel);
    public delegate void AppEvents_WorkbookBeforeCloseEventHandler(Workbook Wb, ref bool Cancel);
    public delegate void AppEvents_WindowActivateEventHandler(Workbook Wb, Window Wn);
    public delegate void AppEvents_WindowDeactivateEventHandler(Workbook Wb, Window Wn);

    public class Window { }

    public class Application
    {
        public event AppEvents_WorkbookOpenEventHandler WorkbookOpen;
        public event AppEvents_WorkbookActivateEventHandler WorkbookActivate;
        public event AppEvents_WorkbookBeforeSaveEventHandler WorkbookBeforeSave;
        public event AppEvents_WorkbookBeforeCloseEventHandler WorkbookBeforeClose;
        public event AppEvents_WindowActivateEventHandler WindowActivate;
        public event AppEvents_WindowDeactivateEventHandler WindowDeactivate;

        public Application() { Workbooks = new Workbooks(this); EnableEvents = true; ScreenUpdating = true; }
        /// <summary>
        /// Version is fixed at "16.0" here, unlike Excel, which reports its own version.
        /// </summary>
        public string Version { get { return "16.0"; } }
        public Workbooks Workbooks { get; private set; }
        public bool ScreenUpdating { get; set; }
        public bool EnableEvents { get; set; }
        public Workbook ActiveWorkbook { get { return Workbooks.Count == 0 ? null : Workbooks.Active; } }

        // The host swallows an add-in handler's exception, as Office does; with EnableEvents off no event is raised.
        private void Raise(Action a)
        {
            if (!EnableEvents) return;
            try { a(); } catch (Exception e) { Console.Error.WriteLine("add-in handler: " + e.GetType().Name + ": " + e.Message); }
        }
        internal void Opened(Workbook w)
        {
            if (WorkbookOpen != null) Raise(() => WorkbookOpen(w));
            if (WorkbookActivate != null) Raise(() => WorkbookActivate(w));
            if (WindowActivate != null) Raise(() => WindowActivate(w, w.Window));
        }
        internal bool BeforeSave(Workbook w, bool saveAsUI)
        {
            bool cancel = false;
            if (WorkbookBeforeSave != null) Raise(() => WorkbookBeforeSave(w, saveAsUI, ref cancel));
            return cancel;
        }
        internal bool BeforeClose(Workbook w)
        {
            bool cancel = false;
            if (WorkbookBeforeClose != null) Raise(() => WorkbookBeforeClose(w, ref cancel));
            if (!cancel && WindowDeactivate != null) Raise(() => WindowDeactivate(w, w.Window));
            return cancel;
        }
    }

    public class Workbooks : HostFiles<Workbook>
    {
        private readonly Application app;
        internal Workbooks(Application a) { app = a; }
        public Workbook Open(string Filename, object UpdateLinks = null, object ReadOnly = null)
        {
            // A missing file throws FileNotFoundException here, where Excel's interop raises a
            // COMException.
            if (!File.Exists(Filename)) throw new FileNotFoundException("Excel could not open the file.", Filename);
            var w = new Workbook(app, HostFile.Given(Filename)) { ReadOnly = ReadOnly is bool && (bool)ReadOnly };
            list.Add(w);
            app.Opened(w);
            return w;
        }
        public Workbook Add(object Template = null)
        {
            var w = new Workbook(app, null) { untitledName = "Book" + (++untitled) };
            list.Add(w);
            // A new workbook raises WorkbookOpen here, where Excel raises NewWorkbook instead.
            app.Opened(w);
            return w;
        }
        internal void MakeActive(Workbook w) { list.Remove(w); list.Add(w); }
    }

    public class Workbook : HostFile
    {
        private readonly Application app;
        internal Window Window = new Window();
        internal Workbook(Application a, string file) : base(file)
        {
            app = a;
            CustomDocumentProperties = new DocumentProperties();
            Worksheets = new Sheets(this);
            // Every workbook, opened or new, has just the one sheet Sheet1 here, whatever its file
            // holds; Excel reads the sheets from the file.
            Worksheets.Add(new Worksheet { Name = "Sheet1" });
        }
        public DocumentProperties CustomDocumentProperties { get; private set; }
        public Sheets Worksheets { get; private set; }
        public Sheets Sheets { get { return Worksheets; } }
        internal Application Application() { return app; }

        public void Save()
        {
            if (app.BeforeSave(this, false)) return;
            // Save writes the file's own bytes back unchanged, and an untitled workbook throws
            // here instead of being saved.
            WriteInPlace("workbook");
        }
        public void SaveAs(object Filename = null, object FileFormat = null, object Password = null, object WriteResPassword = null,
            object ReadOnlyRecommended = null, object CreateBackup = null, XlSaveAsAccessMode AccessMode = XlSaveAsAccessMode.xlNoChange,
            object ConflictResolution = null, object AddToMru = null, object TextCodepage = null, object TextVisualLayout = null, object Local = null)
        {
            if (app.BeforeSave(this, true)) return;
            // FileFormat, Password and the other options are ignored: the same bytes are written
            // under the new name.
            WriteAs(Filename);
        }
        /// <summary>
        /// Activate only moves the workbook to the end of the list; no WorkbookActivate or
        /// WindowActivate is raised, unlike Excel.
        /// </summary>
        public void Activate() { app.Workbooks.MakeActive(this); }
        public void SaveCopyAs(object Filename = null) { WriteCopy(Filename); }
        public void Close(object SaveChanges = null, object Filename = null, object RouteWorkbook = null)
        {
            // SaveChanges is ignored: nothing is saved on close.
            if (app.BeforeClose(this)) return;
            app.Workbooks.Remove(this);
        }
        /// <summary>Writes the workbook's sheets as a PDF file: one page per sheet with its footers (no cells).</summary>
        public void ExportAsFixedFormat(XlFixedFormatType Type, object Filename = null, object Quality = null, object IncludeDocProperties = null,
            object IgnorePrintAreas = null, object From = null, object To = null, object OpenAfterPublish = null, object FixedFormatExtClassPtr = null)
        {
            var lines = Worksheets.Cast<Worksheet>().Select(w => w.Name + " " + w.PageSetup.LeftFooter + " " + w.PageSetup.CenterFooter + " " + w.PageSetup.RightFooter);
            // The file holds only the PDF header, one '%' comment line per sheet with its name and
            // three footers, and the end marker; Type, Quality and the page range are ignored.
            File.WriteAllText((string)Filename, "%PDF-1.4\n% " + string.Join("\n% ", lines) + "\n%%EOF\n");
        }
    }

    public class Sheets : IEnumerable
    {
        private readonly Workbook owner;
        private readonly List<Worksheet> list = new List<Worksheet>();
        internal Sheets(Workbook w) { owner = w; }
        internal void Add(Worksheet ws) { list.Add(ws); }
        public int Count { get { return list.Count; } }
        public Worksheet this[object index] { get { return index is string ? list.First(w => w.Name == (string)index) : list[Convert.ToInt32(index) - 1]; } }
        public IEnumerator GetEnumerator() { return list.GetEnumerator(); }
        /// <summary>With no arguments: the sheets copied into a new workbook, which becomes the active one.</summary>
        public void Copy(object Before = null, object After = null)
        {
            // Before and After are ignored: every call makes a new workbook.
            owner.Application().Workbooks.Add().Content = owner.Bytes();
        }
    }

    public class Worksheet { public string Name { get; set; } public PageSetup PageSetup { get; } = new PageSetup(); }

    public class HeaderFooter { public string Text { get; set; } = ""; }
    public class Page
    {
        public HeaderFooter LeftFooter { get; } = new HeaderFooter();
        public HeaderFooter CenterFooter { get; } = new HeaderFooter();
        public HeaderFooter RightFooter { get; } = new HeaderFooter();
    }
    public class PageSetup
    {
        public string LeftFooter { get; set; } = "";
        public string CenterFooter { get; set; } = "";
        public string RightFooter { get; set; } = "";
        public bool ScaleWithDocHeaderFooter { get; set; }
        public bool DifferentFirstPageHeaderFooter { get; set; }
        public bool OddAndEvenPagesHeaderFooter { get; set; }
        public Page FirstPage { get; } = new Page();
        public Page EvenPage { get; } = new Page();
    }
}

namespace Microsoft.Office.Core
{
    public enum MsoDocProperties { msoPropertyTypeNumber = 1, msoPropertyTypeBoolean = 2, msoPropertyTypeDate = 3, msoPropertyTypeString = 4, msoPropertyTypeFloat = 5 }

    public class DocumentProperty
    {
        public string Name { get; internal set; }
        public object Value { get; set; }
        public MsoDocProperties Type { get; internal set; }
        public void Delete() { if (Owner != null) Owner.Remove(this); }
        internal DocumentProperties Owner;
    }

    /// <summary>A document's custom properties (1-based, as Office counts them).</summary>
    public class DocumentProperties : IEnumerable
    {
        private readonly List<DocumentProperty> list = new List<DocumentProperty>();
        public int Count { get { return list.Count; } }
        [System.Runtime.CompilerServices.IndexerName("Items")] public DocumentProperty this[object index] { get { return Item(index); } }
        public DocumentProperty Item(object index)
        {
            return index is string ? list.First(p => p.Name == (string)index) : list[Convert.ToInt32(index) - 1];
        }
        public DocumentProperty Add(string Name, bool LinkToContent, object Type = null, object Value = null, object LinkSource = null)
        {
            var p = new DocumentProperty { Name = Name, Value = Value, Type = Type is MsoDocProperties ? (MsoDocProperties)Type : MsoDocProperties.msoPropertyTypeString, Owner = this };
            list.Add(p);
            return p;
        }
        internal void Remove(DocumentProperty p) { list.Remove(p); }
        public IEnumerator GetEnumerator() { return list.ToList().GetEnumerator(); }
    }
}

namespace Microsoft.Office.Tools.Excel
{
    /// <summary>VSTO's wrapper of a native workbook (Globals.Factory.GetVstoObject).</summary>
    public class Workbook
    {
        internal Workbook(Interop.Excel.Workbook native) { InnerObject = native; }
        public Interop.Excel.Workbook InnerObject { get; private set; }
        public Interop.Excel.Sheets Worksheets { get { return InnerObject.Worksheets; } }
        public void Save() { InnerObject.Save(); }
    }
}
