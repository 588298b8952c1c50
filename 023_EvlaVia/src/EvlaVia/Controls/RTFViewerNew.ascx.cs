/*
 * Shows a document from a memory stream in a DevExpress rich-text editor. During page init, the
 * editor's work directory is set to a folder under EmailImages named after the session ID, and the
 * folder is created if it is missing. LoadRtfData opens the stream under an ID prefixed with
 * "PREV". Width, Height and FullScreenMode pass through to the editor.
 */
using System;
using System.Web.UI.WebControls;
using System.IO;
using DevExpress.XtraRichEdit;
using DevExpress.Spreadsheet;
using System.Web.UI;

namespace EvlaVia.Controls
{
    public partial class RTFViewerNew : System.Web.UI.UserControl
    {
        string _FilePath;
        public RTFViewerNew()
        {
            _FilePath = "";
        }

        /// <summary>
        /// InnerProperty lets page markup declare these events as a nested element; the getter
        /// hands back the editor's own object, so changes apply to it directly.
        /// </summary>
        [PersistenceModeAttribute(PersistenceMode.InnerProperty)]
        public DevExpress.Web.ASPxRichEdit.RichEditClientSideEvents ClientSideEvents
        {
            get
            {
                return rtfViewer.ClientSideEvents;
            }
        }

        protected void Page_Init(object sender, EventArgs e)
        {
            try
            {
                // Each session gets its own folder, e.g. EmailImages/<session id>, created only
                // when it does not exist yet.
                string customPathEmail = Path.Combine(Server.MapPath(@"EmailImages"), Session.SessionID.ToString());
                if (!Directory.Exists(customPathEmail))
                {
                    Directory.CreateDirectory(customPathEmail);
                }

                rtfViewer.WorkDirectory = customPathEmail;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        public void LoadRtfData(string fileid, MemoryStream fStream, DevExpress.XtraRichEdit.DocumentFormat fileformat)
        {
            try
            {
                // An empty stream returns without opening anything, leaving whatever the editor
                // already shows.
                if (fStream.Length == 0) { return; }
                // The editor calls the lambda when it needs the bytes; ToArray copies the whole
                // stream whatever its Position is.
                rtfViewer.Open("PREV" + fileid, fileformat, () =>
                {
                    return fStream.ToArray();
                });
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

        }

        protected void Page_Load(object sender, EventArgs e)
        {
        }


        /// <summary>
        /// Negative sizes are ignored; other values go straight to the editor.
        /// </summary>
        public Unit Width
        {
            get { return rtfViewer.Width; }
            set
            {
                if (value.Value >= 0)
                {
                    rtfViewer.Width = value;
                }
            }
        }
        public Unit Height
        {
            get { return rtfViewer.Height; }
            set
            {
                if (value.Value >= 0)
                {
                    rtfViewer.Height = value;
                }
            }
        }

        public bool FullScreenMode
        {
            set
            {
                // Only false has an effect: it hides full-screen mode, while true leaves the
                // current setting unchanged.
                if (!value)
                {
                    rtfViewer.Settings.Behavior.FullScreen = DevExpress.XtraRichEdit.DocumentCapability.Hidden;
                }
            }
        }

    }
}
