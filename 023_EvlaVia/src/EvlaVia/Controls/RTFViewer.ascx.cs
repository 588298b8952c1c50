/*
 * Hosts an HTML editor that shows rich-text content loaded either from a file path or from a
 * stream. On init, a folder for each session is prepared under EmailImages and set as the editor's
 * image upload folder. The path property and LoadRtfData both import into that same editor, and
 * Width and Height pass straight through to it.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.IO;

namespace EvlaVia.Controls
{
    public partial class RTFViewer : System.Web.UI.UserControl
    {
        private string _FilePath;
        private DevExpress.Web.ASPxHtmlEditor.HtmlEditorImportFormat _fileformat;

        public RTFViewer()
        {
            _FilePath = "";
        }

        protected void Page_Init(object sender, EventArgs e)
        {
            try
            {
                // The session ID as folder name keeps each session's uploaded images apart; the
                // folder is created on the first init and reused after that.
                string uploadsFolder = Path.Combine(Server.MapPath("EmailImages"), Session.SessionID.ToString());
                if (!Directory.Exists(uploadsFolder))
                {
                    Directory.CreateDirectory(uploadsFolder);
                }

                heRTF.SettingsImageUpload.UploadImageFolder = uploadsFolder;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        public string rtfFilepath
        {
            get { return _FilePath; }
            set
            {
                // Setting the path runs the import at once, reading resources from the file's own
                // directory; a null or empty value is only stored.
                _FilePath = value;
                if (!String.IsNullOrEmpty(value))
                {
                    string _path = Path.GetDirectoryName(_FilePath);
                    heRTF.Import(_FilePath, _path);
                }
            }
        }

        public DevExpress.Web.ASPxHtmlEditor.HtmlEditorImportFormat fileformat
        {
            get { return _fileformat; }
            set
            {
                _fileformat = value;
            }
        }

        public void LoadRtfData(Stream fStream, DevExpress.Web.ASPxHtmlEditor.HtmlEditorImportFormat fileformat)
        {
            try
            {
                heRTF.Import(fileformat, fStream, true);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        public Unit Width
        {
            get { return heRTF.Width; }
            // A negative width is ignored and the editor keeps its current size; zero is accepted.
            set { if (value.Value >= 0) heRTF.Width = value; }
        }

        public Unit Height
        {
            get { return heRTF.Height; }
            set { if (value.Value >= 0) heRTF.Height = value; }
        }

    }
}
