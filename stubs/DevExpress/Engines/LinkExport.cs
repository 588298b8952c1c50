// Stand-in for DevExpress's printing links written to a stream (the web client's e-mail queue page): a link's
// document as PDF, spreadsheet, RTF or CSV, and its paper kind.
using System.IO;
using System.Linq;
using System.Text;

namespace DevExpress.XtraPrinting
{
    public partial class LinkBase
    {
        public DevExpress.Drawing.Printing.DXPaperKind PaperKind { get; set; } = DevExpress.Drawing.Printing.DXPaperKind.Letter;
        public void CreateDocument(bool buildPagesInBackground) { CreateDocument(); }
        public void ExportToPdf(Stream stream) { PrintingSystem.ExportToPdf(stream); }
        public void ExportToXls(Stream stream) { PrintingSystem.ExportToXlsx(stream); }
        public void ExportToXlsx(Stream stream) { PrintingSystem.ExportToXlsx(stream); }
        public void ExportToRtf(Stream stream) { PrintingSystem.ExportToRtf(stream); }
        public void ExportToCsv(Stream stream) { PrintingSystem.ExportToCsv(stream); }
    }

    public partial class PrintingSystemBase
    {
        public void ExportToXlsx(Stream stream)
        {
            var bytes = Spreadsheet.SheetFiles.Xlsx(new System.Collections.Generic.List<System.Collections.Generic.List<string>>(Lines.Select(l => l.Split('\t').ToList())));
            stream.Write(bytes, 0, bytes.Length);
        }
        public void ExportToCsv(Stream stream)
        {
            var bytes = Encoding.UTF8.GetBytes(string.Join("\r\n", Lines.Select(l => string.Join(",", l.Split('\t').Select(Csv)))));
            stream.Write(bytes, 0, bytes.Length);
        }
        /// <summary>The lines as RTF paragraphs (tabs kept), characters beyond ASCII as \u escapes.</summary>
        public void ExportToRtf(Stream stream)
        {
            var sb = new StringBuilder(@"{\rtf1\ansi ");
            foreach (string line in Lines)
            {
                foreach (char ch in line)
                    if (ch == '\\' || ch == '{' || ch == '}') sb.Append('\\').Append(ch);
                    else if (ch == '\t') sb.Append(@"\tab ");
                    else if (ch > 127) sb.Append(@"\u").Append((int)(short)ch).Append('?');
                    else sb.Append(ch);
                sb.Append(@"\par ");
            }
            var bytes = Encoding.ASCII.GetBytes(sb.Append('}').ToString());
            stream.Write(bytes, 0, bytes.Length);
        }
    }
}
