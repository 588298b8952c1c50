// Stand-in for DevExpress.Web's grid row editing (added for the web client's signature-request page): a new row
// posted back to the grid as "INSERTROW|field=value&field=value" (URL-encoded) is validated (RowValidating: its
// Errors or RowError refuse it) and then handed to RowInserting; CellEditorInitialize is there for markup that
// wires it (RowUpdating and RowDeleting: Grid.cs). Upload validation's file count and size texts.
using System;
using System.Collections.Generic;
using System.Web;
using DevExpress.Web.Data;

namespace DevExpress.Web
{
    public delegate void ASPxDataInsertingEventHandler(object sender, ASPxDataInsertingEventArgs e);
    public delegate void ASPxDataValidationEventHandler(object sender, ASPxDataValidationEventArgs e);
    public delegate void ASPxGridViewEditorEventHandler(object sender, ASPxGridViewEditorEventArgs e);

    public partial class ValidationSettings
    {
        public int MaxFileCount { get; set; }
        public string MaxFileSizeErrorText { get; set; }
    }

    public partial class ASPxGridView
    {
        public event ASPxDataInsertingEventHandler RowInserting;
        public event ASPxDataValidationEventHandler RowValidating;
        public event ASPxGridViewEditorEventHandler CellEditorInitialize;

        /// <summary>The errors of the last refused new row ("column: text" lines), shown above the grid.</summary>
        public string EditErrors { get; private set; }

        void InsertRow(string encodedValues)
        {
            var values = HttpUtility.ParseQueryString(encodedValues ?? "");
            var check = new ASPxDataValidationEventArgs { IsNewRow = true };
            foreach (string key in values.AllKeys) if (key != null) check.NewValues[key] = values[key];
            RowValidating?.Invoke(this, check);
            if (check.HasErrors)
            {
                var lines = new List<string>();
                foreach (var kv in check.Errors) lines.Add((kv.Key.Caption ?? kv.Key.Name) + ": " + kv.Value);
                if (!string.IsNullOrEmpty(check.RowError)) lines.Add(check.RowError);
                EditErrors = string.Join("\n", lines);
                return;
            }
            var e = new ASPxDataInsertingEventArgs();
            foreach (string key in check.NewValues.Keys) e.NewValues[key] = check.NewValues[key];
            RowInserting?.Invoke(this, e);
        }
    }
}

namespace DevExpress.Web.Data
{
    public partial class ASPxDataValidationEventArgs
    {
        public Dictionary<DevExpress.Web.GridViewColumn, string> Errors { get; } = new Dictionary<DevExpress.Web.GridViewColumn, string>();
        public bool HasErrors { get { return Errors.Count > 0 || !string.IsNullOrEmpty(RowError); } }
    }
}
