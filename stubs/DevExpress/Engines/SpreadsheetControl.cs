// Stand-in for DevExpress's WinForms library: SpreadsheetControl over DataGridView, showing the active worksheet's cells.
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Spreadsheet;

namespace DevExpress.XtraSpreadsheet
{
    public enum DocumentCapability { Default, Disabled, Enabled, Hidden }
    public enum CellEditorEnterValueMode { Default, ActiveCell, SelectedCells, ArrayFormula, Cancel }

    public class SpreadsheetUnhandledExceptionEventArgs : EventArgs
    {
        public SpreadsheetUnhandledExceptionEventArgs(Exception e) { Exception = e; }
        public Exception Exception { get; }
        public bool Handled { get; set; }
    }
    public delegate void SpreadsheetUnhandledExceptionEventHandler(object sender, SpreadsheetUnhandledExceptionEventArgs e);

    public class SpreadsheetBehaviorOptions
    {
        public DocumentCapability Copy { get; set; }
        public DocumentCapability CreateNew { get; set; }
        public DocumentCapability Open { get; set; }
        public DocumentCapability Save { get; set; }
        public DocumentCapability SaveAs { get; set; }
    }
    public class SpreadsheetControlOptions { public SpreadsheetBehaviorOptions Behavior { get; } = new SpreadsheetBehaviorOptions(); }

    public class SpreadsheetView
    {
        readonly SpreadsheetControl owner; float zoom = 1f;
        internal SpreadsheetView(SpreadsheetControl c) { owner = c; }
        public float ZoomFactor
        {
            get { return zoom; }
            set { if (value <= 0) return; zoom = value; owner.DefaultCellStyle.Font = new Font(owner.Font.FontFamily, 9f * value); owner.AutoResizeRows(); }
        }
    }

    /// <summary>
    /// This stub derives from DataGridView and shows only the active worksheet, with no sheet tabs.
    /// DevExpress's SpreadsheetControl is its own drawn control with tabs for every worksheet.
    /// </summary>
    public class SpreadsheetControl : DataGridView
    {
        readonly ServiceContainer services = new ServiceContainer();
        bool filling;

        public SpreadsheetControl()
        {
            ActiveView = new SpreadsheetView(this);
            AllowUserToAddRows = false; AllowUserToDeleteRows = false; RowHeadersWidth = 50;
            Document.Loaded += (s, e) => Fill();
            services.AddService(typeof(Services.ISpreadsheetCommandFactoryService), new Services.Implementation.SpreadsheetCommandFactoryService(this));
            Fill();
        }

        public event SpreadsheetInvalidFormatExceptionEventHandler InvalidFormatException;
        public event SpreadsheetUnhandledExceptionEventHandler UnhandledException;

        public Workbook Document { get; } = new Workbook();
        public SpreadsheetControlOptions Options { get; } = new SpreadsheetControlOptions();
        public SpreadsheetView ActiveView { get; }
        public object MenuManager { get; set; }
        public Worksheet ActiveWorksheet => Document.Worksheets.ActiveWorksheet;
        public Cell ActiveCell => new Cell(ActiveWorksheet, Math.Max(0, CurrentCellAddress.Y), Math.Max(0, CurrentCellAddress.X));
        public bool IsCellEditorActive => IsCurrentCellInEditMode;

        public T GetService<T>() where T : class { return services.GetService(typeof(T)) as T; }
        public void AddService(Type serviceType, object serviceInstance) { services.AddService(serviceType, serviceInstance); }
        public void RemoveService(Type serviceType) { services.RemoveService(serviceType); }

        public void BeginUpdate() { SuspendLayout(); }
        public void EndUpdate() { ResumeLayout(); }
        public void ResetLayout() { ActiveView.ZoomFactor = 1f; }
        public void CloseCellEditor(CellEditorEnterValueMode mode) { if (mode == CellEditorEnterValueMode.Cancel) CancelEdit(); else EndEdit(); }

        public void CreateNewDocument() { Document.CreateNewDocument(); }
        public bool LoadDocument(string fileName) { return Load(() => Document.LoadDocument(fileName)); }
        public bool LoadDocument(Stream stream, Spreadsheet.DocumentFormat format) { return Load(() => Document.LoadDocument(stream, format)); }
        public bool LoadDocument(byte[] buffer, Spreadsheet.DocumentFormat format) { return Load(() => Document.LoadDocument(buffer, format)); }

        bool Load(Func<bool> load)
        {
            try { return load(); }
            catch (Exception ex)
            {
                if (ex is IOException || ex is UnauthorizedAccessException)
                {
                    var u = new SpreadsheetUnhandledExceptionEventArgs(ex);
                    UnhandledException?.Invoke(this, u);
                    if (!u.Handled) throw;
                }
                else InvalidFormatException?.Invoke(this, new SpreadsheetInvalidFormatExceptionEventArgs(ex));
                Document.CreateNewDocument();
                return false;
            }
        }

        internal void SaveDocument(string fileName, Spreadsheet.DocumentFormat format) { EndEdit(); Document.SaveDocument(fileName, format); }
        public void SaveDocument(Stream stream, Spreadsheet.DocumentFormat format) { EndEdit(); Document.SaveDocument(stream, format); }
        internal void SaveDocumentAs()
        {
            // The dialog offers only xlsx and csv. Any other extension is saved as xlsx here,
            // while DevExpress's Save As offers many more spreadsheet formats.
            using (var d = new SaveFileDialog { Filter = "Excel Workbook (*.xlsx)|*.xlsx|CSV (*.csv)|*.csv" })
                if (d.ShowDialog(FindForm()) == DialogResult.OK) SaveDocument(d.FileName, SheetFilesFormat(d.FileName));
        }
        static Spreadsheet.DocumentFormat SheetFilesFormat(string f) { return Path.GetExtension(f).ToLowerInvariant() == ".csv" ? Spreadsheet.DocumentFormat.Csv : Spreadsheet.DocumentFormat.Xlsx; }

        public void ExportToPdf(string fileName) { EndEdit(); Document.ExportToPdf(fileName); }
        /// <summary>
        /// The preview is the active sheet as plain tab-joined text; DevExpress shows a formatted
        /// print preview of the worksheet.
        /// </summary>
        public void ShowPrintPreview() { EndEdit(); XtraPrinting.TextPrint.Preview(string.Join("\r\n", Spreadsheet.SheetFiles.Rows(ActiveWorksheet).Select(r => string.Join("\t", r))), FindForm()); }

        void Fill()
        {
            var w = ActiveWorksheet;
            if (w == null) return;
            w.Changed -= SheetChanged; w.Changed += SheetChanged;
            w.SelectionChanged -= SheetSelection; w.SelectionChanged += SheetSelection;
            filling = true;
            try
            {
                Columns.Clear();
                // The grid is sized to the used cells plus one, but to at least 26 columns and 100
                // rows. For example, 3 used columns and 250 used rows give 26 columns and 251
                // rows. DevExpress shows the whole worksheet grid.
                int nc = Math.Max(26, w.ColumnCount + 1), nr = Math.Max(100, w.RowCount + 1);
                for (int c = 0; c < nc; c++) Columns.Add(Spreadsheet.SheetFiles.Name(c), Spreadsheet.SheetFiles.Name(c));
                foreach (DataGridViewColumn col in Columns) col.SortMode = DataGridViewColumnSortMode.NotSortable;
                Rows.Add(nr);
                for (int r = 0; r < nr; r++) Rows[r].HeaderCell.Value = (r + 1).ToString();
                foreach (var p in w.Values) this[(int)(p.Key & 0xFFFF), (int)(p.Key >> 16)].Value = Convert.ToString(p.Value);
            }
            finally { filling = false; }
        }

        void SheetChanged(object sender, EventArgs e) { if (!filling) Fill(); }
        void SheetSelection(object sender, EventArgs e)
        {
            var c = ActiveWorksheet.SelectedCell;
            if (c.Row < RowCount && c.Column < ColumnCount) CurrentCell = this[c.Column, c.Row];
        }

        protected override void OnCellValueChanged(DataGridViewCellEventArgs e)
        {
            base.OnCellValueChanged(e);
            if (filling || e.RowIndex < 0 || e.ColumnIndex < 0) return;
            filling = true;
            try { ActiveWorksheet.Set(e.RowIndex, e.ColumnIndex, this[e.ColumnIndex, e.RowIndex].Value); }
            finally { filling = false; }
        }
    }
}

namespace DevExpress.XtraSpreadsheet.Commands
{
    public class SpreadsheetCommand
    {
        protected SpreadsheetCommand(SpreadsheetControl control) { Control = control; }
        public SpreadsheetControl Control { get; }
        public virtual void Execute() { }
    }
    public class SaveDocumentAsCommand : SpreadsheetCommand
    {
        public SaveDocumentAsCommand(SpreadsheetControl control) : base(control) { }
        public override void Execute() { Control.SaveDocumentAs(); }
    }
    public enum SpreadsheetCommandId { None, FileNew, FileOpen, FileSave, FileSaveAs, FilePrint, FileQuickPrint, FilePrintPreview }
}

namespace DevExpress.XtraSpreadsheet.Services
{
    using DevExpress.XtraSpreadsheet.Commands;
    public interface ISpreadsheetCommandFactoryService { SpreadsheetCommand CreateCommand(SpreadsheetCommandId id); }
}

namespace DevExpress.XtraSpreadsheet.Services.Implementation
{
    using DevExpress.XtraSpreadsheet.Commands;
    public class SpreadsheetCommandFactoryService : ISpreadsheetCommandFactoryService
    {
        readonly SpreadsheetControl control;
        public SpreadsheetCommandFactoryService(SpreadsheetControl control) { this.control = control; }
        public virtual SpreadsheetCommand CreateCommand(SpreadsheetCommandId id)
        {
            // Only FileSaveAs gets a command here, and every other id gives null. DevExpress's
            // factory creates commands for the other ids too.
            return id == SpreadsheetCommandId.FileSaveAs ? new SaveDocumentAsCommand(control) : null;
        }
    }
}
