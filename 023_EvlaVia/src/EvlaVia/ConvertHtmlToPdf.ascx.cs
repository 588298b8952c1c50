/*
 * Turns an HTML string into a PDF held in memory using the HiQPdf converter. converttoHTML
 * configures the converter with US Letter portrait pages, fixed margins, font embedding and a
 * short wait before converting. It then calls SetHeader and SetFooter on the converter's document
 * and converts into a new MemoryStream. Page size and orientation come from two helpers that
 * always return Letter and Portrait. Both setters switch their band off, so the pages carry only
 * the converted HTML, and any exception during conversion yields an empty stream instead of an
 * error.
 */
using System;
using System.IO;
using System.Windows;
using System.Web;
using System.Web.UI;
using DBOperation;
using HiQPdf;
namespace EvlaVia
{
    /// <summary>
    /// Keeps no fields, so each conversion call builds and configures its own converter from
    /// scratch.
    /// </summary>
    public class ConvertHtmlToPdf : System.Web.UI.UserControl
    {
        public ConvertHtmlToPdf()
        {
        }
        /// <summary>
        /// Takes the HTML markup as s and returns the PDF in a MemoryStream that is new on every
        /// call, so the caller owns it and should dispose it.
        /// </summary>
        public MemoryStream converttoHTML(string s)
        {
            HiQPdf.HtmlToPdf htmlToPdfConverter = new HiQPdf.HtmlToPdf();

            htmlToPdfConverter.SerialNumber = "YOUR-HIQPDF-SERIAL-NUMBER";
            // The string literals are parsed to ints, so this sets a browser width of 720, a load
            // timeout of 120 and, further down, a wait of 2. Parsing these constant texts cannot
            // fail.
            htmlToPdfConverter.BrowserWidth = int.Parse("720");
            htmlToPdfConverter.HtmlLoadedTimeout = int.Parse("120");

            // These document settings are assigned before SetHeader and SetFooter run, because
            // those setters read PageSize, PageOrientation and Margins to work out the band width.
            htmlToPdfConverter.Document.PageSize = GetSelectedPageSize();
            htmlToPdfConverter.Document.PageOrientation = GetSelectedPageOrientation();
            htmlToPdfConverter.Document.Margins = new HiQPdf.PdfMargins(50, 20, 40, 40);
            htmlToPdfConverter.Document.FitPageWidth = false;
            htmlToPdfConverter.Document.ForceFitPageWidth = false;
            // Of the four fit options only ResizePageWidth is turned on. FitPageWidth,
            // ForceFitPageWidth and FitPageHeight stay off.
            htmlToPdfConverter.Document.ResizePageWidth = true;
            htmlToPdfConverter.Document.FitPageHeight = false;
            htmlToPdfConverter.Document.PostCardMode = false;
            htmlToPdfConverter.Document.PdfStandard = PdfStandard.Pdf;
            htmlToPdfConverter.Document.FontEmbedding = true;

            // Conversion starts after a fixed delay rather than on a signal from the page.
            // WaitBeforeConvert below sets that delay to 2.
            htmlToPdfConverter.TriggerMode = HiQPdf.ConversionTriggerMode.WaitTime;
            htmlToPdfConverter.WaitBeforeConvert = int.Parse("2");

            // Both calls set their band's Enabled to false and return early, so neither a header
            // nor a footer is drawn.
            SetHeader(htmlToPdfConverter.Document);
            SetFooter(htmlToPdfConverter.Document);

            // With an empty open password the check below is false, so no permissions password is
            // derived. A non-empty value such as "abc" would give "abc_admin".
            htmlToPdfConverter.Document.Security.OpenPassword = "";
            htmlToPdfConverter.Document.Security.AllowPrinting = true;

            if (htmlToPdfConverter.Document.Security.OpenPassword != null && htmlToPdfConverter.Document.Security.OpenPassword != string.Empty)
            {
                htmlToPdfConverter.Document.Security.PermissionsPassword = htmlToPdfConverter.Document.Security.OpenPassword + "_admin";
            }

            string outPdfFile = null;
            try
            {
                string htmlString = s;
                string baseUrl = "";
                outPdfFile = @"C:\ConvertHtml.pdf";
                MemoryStream MS = new MemoryStream();
                // Writes the converted PDF into MS, which is returned only if conversion finishes
                // without throwing.
                htmlToPdfConverter.ConvertHtmlToStream(htmlString, baseUrl, MS);
                return MS;
            }
            catch (Exception ex)
            {
                // The exception is not rethrown or reported. A new empty stream comes back
                // instead, so a caller can tell failure only by a Length of zero.
                return new MemoryStream();
            }
        }

        /// <summary>
        /// Enabled is set to false and tested at once, so the method returns before any header
        /// layout runs.
        /// </summary>
        private void SetHeader(PdfDocumentControl htmlToPdfDocument)
        {
            htmlToPdfDocument.Header.Enabled = false;
            if (!htmlToPdfDocument.Header.Enabled)
                return;

            htmlToPdfDocument.Header.Height = 50;

            float pageWidth = (htmlToPdfDocument.PageOrientation == PdfPageOrientation.Portrait ? htmlToPdfDocument.PageSize.Width :
                htmlToPdfDocument.PageSize.Height) - htmlToPdfDocument.Margins.Left - htmlToPdfDocument.Margins.Right;
            float headerHeight = htmlToPdfDocument.Header.Height;

            htmlToPdfDocument.Header.BackgroundColor = System.Drawing.Color.WhiteSmoke;

            // create a logo image element

            string logoImagePath = @"C:\ConvertHtml.pdf";
            PdfImage logoImage = new PdfImage(5, 5, 40, System.Drawing.Image.FromFile(logoImagePath));

            // layout the image on header at 5px left margin and centered vertically with a height of 40px
            htmlToPdfDocument.Header.Layout(logoImage);

            // create an html text element

            string htmlText = @"<span style=""color:Navy; font-family:Times New Roman; font-style:italic"">
                            Quickly Create High Quality PDFs with </span><a href=""http://www.hiqpdf.com"">HiQPdf</a>";
            PdfHtml text = new PdfHtml(50, 5, htmlText, null);

            text.FitDestHeight = true;
            text.FontEmbedding = true;

            // add the text element to document
            htmlToPdfDocument.Header.Layout(text);

            // create a rectangle the size of header having a line width of 0.5
            PdfRectangle rectangle = new PdfRectangle(1, 1, pageWidth - 2, headerHeight - 2);
            rectangle.LineStyle.LineWidth = 0.5f;
            rectangle.ForeColor = System.Drawing.Color.Navy;

            // add the rectangle to document
            htmlToPdfDocument.Header.Layout(rectangle);
        }

        /// <summary>
        /// As in SetHeader, the footer is disabled and checked immediately, so the method returns
        /// before laying out anything.
        /// </summary>
        private void SetFooter(PdfDocumentControl htmlToPdfDocument)
        {
            htmlToPdfDocument.Footer.Enabled = false;
            if (!htmlToPdfDocument.Footer.Enabled)
                return;

            htmlToPdfDocument.Footer.Height = 50;
            htmlToPdfDocument.Footer.BackgroundColor = System.Drawing.Color.WhiteSmoke;

            float pageWidth = (htmlToPdfDocument.PageOrientation == PdfPageOrientation.Portrait ? htmlToPdfDocument.PageSize.Width :
                htmlToPdfDocument.PageSize.Height) - htmlToPdfDocument.Margins.Left - htmlToPdfDocument.Margins.Right;
            float footerHeight = htmlToPdfDocument.Footer.Height;

            string htmlText = @"<span style=""color:Navy; font-family:Times New Roman; font-style:italic"">
                            Quickly Create High Quality PDFs with </span><a href=""http://www.hiqpdf.com"">HiQPdf</a>";
            PdfHtml text = new PdfHtml(5, 5, htmlText, null);
            text.FitDestHeight = true;
            text.FontEmbedding = true;

            // add the text element to document
            htmlToPdfDocument.Footer.Layout(text);

            // create a font in which to display
            System.Drawing.Font pageFont = new System.Drawing.Font(new System.Drawing.FontFamily("Times New Roman"),
                8, System.Drawing.GraphicsUnit.Point);

            // create text element having the {CrtPage} and {PageCount} tags which will be replaced 
            // at conversion time with the current page and the page count

            PdfText pagenumberText = new PdfText(5, footerHeight - 12, "Page {CrtPage} of {PageCount}", pageFont);
            pagenumberText.HorizontalAlign = PdfTextHAlign.Center;
            pagenumberText.EmbedSystemFont = true;
            pagenumberText.ForeColor = System.Drawing.Color.DarkGreen;

            htmlToPdfDocument.Footer.Layout(pagenumberText);

            // load the logo image
            string logoImagePath = @"C:\ConvertHtml.pdf";

            // create a logo image element
            PdfImage logoImage = new PdfImage(pageWidth - 40 - 5, 5, 40, System.Drawing.Image.FromFile(logoImagePath));

            // layout the logo image on footer at 5px from the right edge with a height of 40px
            htmlToPdfDocument.Footer.Layout(logoImage);

            // create a rectangle the size of footer having a line width of 0.5
            PdfRectangle rectangle = new PdfRectangle(1, 1, pageWidth - 2, footerHeight - 2);
            rectangle.LineStyle.LineWidth = 0.5f;
            rectangle.ForeColor = System.Drawing.Color.DarkGreen;

            // add the rectangle to document
            htmlToPdfDocument.Footer.Layout(rectangle);
        }

        /// <summary>
        /// Parses the name of Letter back into PdfPageSize, so the result is always Letter.
        /// </summary>
        private PdfPageSize GetSelectedPageSize()
        {
            return (PdfPageSize)System.Enum.Parse(typeof(PdfPageSize), PdfPageSize.Letter.ToString());
        }

        /// <summary>
        /// Parses the name of Portrait back into the enum, so the result is always Portrait.
        /// </summary>
        private PdfPageOrientation GetSelectedPageOrientation()
        {
            return (PdfPageOrientation)System.Enum.Parse(typeof(PdfPageOrientation), PdfPageOrientation.Portrait.ToString());
        }

        private void ConvertUrlToPdf_Load(object sender, EventArgs e)
        {
        }

        private void radioButtonConvertUrl_CheckedChanged(object sender, EventArgs e)
        {
        }

        private void radioButtonConvertHtmlCode_CheckedChanged(object sender, EventArgs e)
        {
        }

        private void comboBoxTriggeringMode_SelectedIndexChanged(object sender, EventArgs e)
        {
        }
    }
}
