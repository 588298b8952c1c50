/*
 * Loads a document held in a memory stream, detects its format with GdPicture, and shows one
 * data-view item per page. Assigning GdData calls LoadFile, which first frees any image handle an
 * earlier load left in session. It then branches on the format. PDF goes into the control's own
 * GdPicturePDF object. TIFF and DICOM become an image handle kept in Session["ViewerImageID"]. Any
 * other format is kept as the raw stream in Session["ViewerImageMS"]. The page count then feeds
 * BindDataView. The size properties also write their values into a hidden field, and Dispose
 * releases the PDF object.
 */
using GdPicture10;
using System;
using System.Collections.Generic;
using System.Web.UI.WebControls;

namespace EvlaVia.Controls
{
    public partial class GDViewer : System.Web.UI.UserControl, IDisposable
    {
        //--File Path
        string _gdFilePath;
        /// <summary>
        /// Set through the GdData setter and cleared to null in Dispose.
        /// </summary>
        System.IO.MemoryStream _gdData;
        // Define the GdPicturePDF object.
        GdPicturePDF _documentProcessor;
        /// <summary>
        /// Image handle from the TIFF or DICOM branch, also kept in session so the next load in the
        /// same session can release it.
        /// </summary>
        Int32 ImageID;
        public GDViewer()
        {
            _gdFilePath = "";
            _gdData = null;
            // Created once per control instance; LoadFile loads PDFs into it and Dispose releases
            // it.
            _documentProcessor = new GdPicturePDF();
        }

        protected GdPicturePDF DocumentProcessor { get { return _documentProcessor; } }

        //--File Path
        public string GDFilePath
        {
            get
            {
                return _gdFilePath;
            }

            set
            {
                _gdFilePath = value;
            }
        }

        //--File Data
        public System.IO.MemoryStream GdData
        {
            get
            {
                return _gdData;
            }

            set
            {
                // A null value only clears the field; a non-null stream is loaded at once, and any
                // error goes to Common.Error_Display instead of reaching the caller.
                _gdData = value;
                if (value != null)
                {
                    try
                    {
                        LoadFile(value);
                    }
                    catch (Exception ex)
                    {
                        Common.Error_Display(ex);
                    }
                }
            }
        }


        /// <summary>
        /// Picks a format branch, records FileType and binds the page list; exceptions are reported
        /// rather than thrown.
        /// </summary>
        private void LoadFile(System.IO.MemoryStream strfile)
        {
            // Resets the view so a newly loaded document starts at its first page.
            dvDocument.PageIndex = 0;
            GdPictureImaging imagingAPI = new GdPictureImaging();
            try
            {
                // Frees the handle from the previous load in this session before a new one may be
                // created, and removes the key so it is not released twice.
                if (Session["ViewerImageID"] != null)
                {
                    imagingAPI.ReleaseGdPictureImage((int)Session["ViewerImageID"]);
                    Session.Remove("ViewerImageID");
                }

                (new LicenseManager()).RegisterKEY("YOUR_GDPICTURE_LICENSE_KEY");
                // Both the imaging object and the PDF object are licensed before either reads the
                // stream.
                imagingAPI.SetLicenseNumber("YOUR_GDPICTURE_LICENSE_KEY");
                DocumentProcessor.SetLicenseNumber("YOUR_GDPICTURE_LICENSE_KEY");
                // Get the GdPicture document format.
                if (imagingAPI.GetDocumentFormatFromStream(strfile) == DocumentFormat.DocumentFormatPDF)
                {
                    // Load the PDF file.
                    DocumentProcessor.LoadFromStream(strfile);
                    FileType = Extension.PDF;
                    // A three-page PDF binds items 1, 2 and 3.
                    BindDataView(DocumentProcessor.GetPageCount());
                }
                else if (imagingAPI.GetDocumentFormatFromStream(strfile) == DocumentFormat.DocumentFormatTIFF)
                {
                    ImageID = imagingAPI.CreateGdPictureImageFromStream(strfile);
                    FileType = Extension.TIFF;
                    // Math.Max keeps at least one item: a reported count of 0 still binds one
                    // page.
                    BindDataView(Math.Max(imagingAPI.TiffGetPageCount(ImageID), 1));
                    Session["ViewerImageID"] = ImageID;
                }
                else if (imagingAPI.GetDocumentFormatFromStream(strfile) == DocumentFormat.DocumentFormatDICOM)
                {
                    ImageID = imagingAPI.CreateGdPictureImageFromStream(strfile);
                    FileType = Extension.DICOM;
                    BindDataView(Math.Max(imagingAPI.DicomGetPageCount(ImageID), 1));
                    Session["ViewerImageID"] = ImageID;
                }
                else
                {
                    // Unrecognised formats are not decoded here; the stream itself is kept in
                    // session and shown as a single page.
                    Session["ViewerImageMS"] = strfile;
                    FileType = Extension.IMAGE;
                    BindDataView(1);
                }
                // The finally block still disposes the imaging object on this return path and on
                // the error path.
                return;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                imagingAPI.Dispose();
            }
        }
        /// <summary>
        /// One bound row per page; PageNumber is 1-based.
        /// </summary>
        protected class PdfPageItem
        {
            public int PageNumber { get; set; }
        }
        /// <summary>
        /// Builds items numbered 1 to pagecount, so a count of 0 or less binds an empty list.
        /// </summary>
        protected void BindDataView(int pagecount)
        {
            var pageItems = new List<GDViewer.PdfPageItem>();
            for (int i = 1; i <= pagecount; i++)
            {
                pageItems.Add(new GDViewer.PdfPageItem { PageNumber = i });
            }
            if (pagecount == 1)
            {
                // Single-page documents get 25 extra height, e.g. 400 becomes 425; the int is
                // implicitly turned into a pixel Unit and goes through the setter, so the hidden
                // field is updated too.
                dvHeight = (int)(dvHeight.Value + Convert.ToDouble(25));
            }

            dvDocument.DataSource = pageItems;
            dvDocument.DataBind();
        }

        /// <summary>
        /// Negative widths are ignored; an accepted value is stored and its number written to
        /// hdnControlSize["WT"].
        /// </summary>
        public Unit dvWidth
        {
            get { return _dvWidth; }
            set
            {
                if (value.Value >= 0)
                {
                    _dvWidth = value;
                    hdnControlSize["WT"] = value.Value;
                }
            }
        }
        /// <summary>
        /// Same rule as dvWidth, mirrored to hdnControlSize["HT"].
        /// </summary>
        public Unit dvHeight
        {
            get { return _dvHeight; }
            set
            {
                if (value.Value >= 0)
                {
                    _dvHeight = value;
                    hdnControlSize["HT"] = value.Value;
                }
            }
        }

        protected void dvDocument_Init(object sender, EventArgs e)
        {
            try
            {
                var dvDoc = (DevExpress.Web.ASPxDataView)sender;
                // Hides the pager's "All" button so pages stay split across pager pages; a sender
                // of another type makes the cast throw, and the error is reported.
                dvDoc.PagerSettings.AllButton.Visible = false;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        #region Private Variables
        private Extension _FileType;
        protected Extension FileType { get { return _FileType; } set { _FileType = value; } }
        Unit _dvHeight;
        Unit _dvWidth;
        /// <summary>
        /// Set after the first cleanup so repeated Dispose calls do nothing.
        /// </summary>
        private bool disposedValue;

        #endregion


        /// <summary>
        /// Records which branch of LoadFile handled the current document.
        /// </summary>
        protected enum Extension
        {
            PDF = 0,
            TIFF = 1,
            DICOM = 2,
            IMAGE = 3
        }

        #region IDisposable Support

        // IDisposable
        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                // Managed cleanup runs only on an explicit Dispose, not from a finalizer path.
                if (disposing)
                {
                    if (DocumentProcessor != null)
                    {
                        DocumentProcessor.Dispose();
                    }
                    _gdData = null;

                    // Call the garbage collector.
                    GC.Collect();

                    // Wait for the finalizers to run.
                    GC.WaitForPendingFinalizers();
                }

                disposedValue = true;
            }
        }

        /// <summary>
        /// Overrides the base Dispose, so a call through a Control reference or through
        /// IDisposable runs here, then runs the base Dispose.
        /// </summary>
        public override void Dispose()
        {
            // Runs this control's cleanup before the base Control disposes.
            Dispose(true);
            base.Dispose();
            GC.SuppressFinalize(this);
        }
       

        #endregion

    }
}
