// Stand-in for AxPDFXEdit.AxPXV_Control, the ActiveX host of PDF-XChange Editor's viewer control
// (the wrapper class whose event classes 033_AxPDFXEdit holds). There is no ActiveX under Mono, so it
// is a plain Windows Forms control: it takes the licence key, keeps the current page, and holds no
// document until one is opened in it (the suite never opens one), so Doc is Nothing and the page
// count 0.
using System;
using System.Windows.Forms;

namespace AxPDFXEdit
{
    public class AxPXV_Control : UserControl
    {
        private string licKey;
        private int currentPage;

        public event _IPXV_ControlEvents_OnEventEventHandler OnEvent;

        public AxPXV_Control() { BackColor = System.Drawing.SystemColors.AppWorkspace; }

        public virtual bool SetLicKey(string sKey) { licKey = sKey; return true; }

        public virtual PDFXEdit.IPXV_Document Doc { get { return null; } }

        public virtual uint PagesCount { get { return 0; } }

        public virtual int CurrentPage
        {
            get { return currentPage; }
            set { currentPage = value; }
        }

        internal void RaiseOnOnEvent(object sender, _IPXV_ControlEvents_OnEventEvent e)
        {
            OnEvent?.Invoke(sender, e);
        }
    }
}
