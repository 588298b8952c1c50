/*
 * Shows a workbook from a memory stream in a DevExpress spreadsheet control. LoadXLSData opens the
 * stream under an ID prefixed with "PREV", and Width and Height pass through to the control.
 */
using System;
using DevExpress.Spreadsheet;
using DevExpress.XtraSpreadsheet;
using System.Web.UI.WebControls;
using System.IO;

namespace EvlaVia.Controls
{
    public partial class XLSViewer : System.Web.UI.UserControl
    {
        string _FilePath;
        DocumentFormat _fileformat = DocumentFormat.OpenXml;
        
        public XLSViewer()
        {
            _FilePath = "";
        }

        public void LoadXLSData(string fileid, MemoryStream fStream, DevExpress.Spreadsheet.DocumentFormat fileformat)
        {
            try
            {
                // The lambda supplies the bytes when the control asks for them, copying the whole
                // stream regardless of Position; errors are reported, not thrown.
                Spreadsheet.Open("PREV" + fileid, fileformat, () =>
                {
                    return fStream.ToArray();
                });
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Negative values are ignored for both Width and Height.
        /// </summary>
        public Unit Width
        {
            get { return Spreadsheet.Width; }
            set
            {
                if (value.Value >= 0)
                {
                    Spreadsheet.Width = value;
                }
            }
        }
        public Unit Height
        {
            get { return Spreadsheet.Height; }
            set
            {
                if (value.Value >= 0)
                {
                    Spreadsheet.Height = value;
                }
            }
        }
    }
}
