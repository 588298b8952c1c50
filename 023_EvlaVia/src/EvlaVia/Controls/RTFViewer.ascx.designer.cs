// The control that RTFViewer's code names (its designer file was missing): the HTML editor showing the document.
namespace EvlaVia.Controls {
    public partial class RTFViewer {
        protected global::DevExpress.Web.ASPxHtmlEditor.ASPxHtmlEditor heRTF;
    }
}
