// Stand-in for DevExpress.Web's grid exporter as a printable component (the web client's e-mail queue page prints
// it through a PrintableComponentLink): its grid's visible columns and rows as a table.
using System.Data;

namespace DevExpress.Web
{
    public partial class ASPxGridViewExporter
    {
        public DataTable DataSource
        {
            get
            {
                var table = new DataTable();
                var rows = Rows();
                foreach (string caption in rows[0]) table.Columns.Add().Caption = caption;
                for (int i = 1; i < rows.Count; i++) table.Rows.Add(rows[i]);
                return table;
            }
        }
    }
}
