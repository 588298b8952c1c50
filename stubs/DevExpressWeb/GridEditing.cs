// Stand-in for DevExpress.Web's grid row editing (added for the web client's signature-request page): a new row
// posted back to the grid as "INSERTROW|field=value&field=value" (URL-encoded) is validated (RowValidating: its
// Errors or RowError refuse it) and then handed to RowInserting; a refused row stays open under the grid with its
// values and error texts (Update posts it again); CellEditorInitialize is there for markup that
// wires it (RowUpdating and RowDeleting: Grid.cs). Upload validation's file count, size and extension texts.
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.UI;
using DevExpress.Web.Data;

namespace DevExpress.Web
{
    public delegate void ASPxDataInsertingEventHandler(object sender, ASPxDataInsertingEventArgs e);
    public delegate void ASPxDataValidationEventHandler(object sender, ASPxDataValidationEventArgs e);
    public delegate void ASPxGridViewEditorEventHandler(object sender, ASPxGridViewEditorEventArgs e);

    public partial class ValidationSettings
    {
        public int MaxFileCount { get; set; }
        public string MaxFileSizeErrorText { get; set; } = "File size exceeds the maximum allowed size";
        public string NotAllowedFileExtensionErrorText { get; set; } = "This file extension isn't allowed";
    }

    public partial class ASPxGridView
    {
        public event ASPxDataInsertingEventHandler RowInserting;
        public event ASPxDataValidationEventHandler RowValidating;
        public event ASPxGridViewEditorEventHandler CellEditorInitialize;

        /// <summary>The last new row that validation refused (its posted values and errors), shown open under the grid.</summary>
        System.Collections.Specialized.NameValueCollection refusedValues;
        ASPxDataValidationEventArgs refused;

        void InsertRow(string encodedValues)
        {
            var values = HttpUtility.ParseQueryString(encodedValues ?? "");
            var check = new ASPxDataValidationEventArgs { IsNewRow = true };
            foreach (string key in values.AllKeys) if (key != null) check.NewValues[key] = values[key] == "" ? null : values[key];   // an emptied editor gives null
            RowValidating?.Invoke(this, check);
            if (check.HasErrors) { refusedValues = values; refused = check; return; }
            var e = new ASPxDataInsertingEventArgs();
            foreach (string key in check.NewValues.Keys) e.NewValues[key] = check.NewValues[key];
            RowInserting?.Invoke(this, e);
        }

        /// <summary>The refused new row: an editor per posted column with its error text, the row's error, Update and Cancel.</summary>
        public override void RenderEndTag(HtmlTextWriter writer)
        {
            if (refused != null && Page != null)
            {
                writer.Write("<div class=\"dxgvEditingRow\">");
                foreach (var c in VisibleColumns)
                {
                    string error;
                    refused.Errors.TryGetValue(c, out error);
                    if (c.FieldName == null || (refusedValues[c.FieldName] == null && error == null)) continue;
                    writer.Write("<label>" + HttpUtility.HtmlEncode(c.Caption ?? c.FieldName) + " <input type=\"text\" data-field=\"" + HttpUtility.HtmlAttributeEncode(c.FieldName) +
                        "\" value=\"" + HttpUtility.HtmlAttributeEncode(refusedValues[c.FieldName]) + "\" /></label> ");
                    if (error != null) writer.Write("<span class=\"dxeErrorCell\" style=\"color:#c00\">" + HttpUtility.HtmlEncode(error) + "</span> ");
                }
                if (!string.IsNullOrEmpty(refused.RowError)) writer.Write("<div class=\"dxgvEditingErrorRow\" style=\"color:#c00\">" + HttpUtility.HtmlEncode(refused.RowError) + "</div>");
                string update = "var q=[];this.parentNode.querySelectorAll('input[data-field]').forEach(function(i){q.push(encodeURIComponent(i.getAttribute('data-field'))+'='+encodeURIComponent(i.value));});" +
                    Page.ClientScript.GetPostBackEventReference(this, "INSERTROW|").Replace("'INSERTROW|'", "'INSERTROW|'+q.join('&')") + ";return false;";
                writer.Write("<a href=\"#\" onclick=\"" + HttpUtility.HtmlAttributeEncode(update) + "\">Update</a> <a href=\"#\" onclick=\"this.parentNode.remove();return false;\">Cancel</a></div>");
            }
            base.RenderEndTag(writer);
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
