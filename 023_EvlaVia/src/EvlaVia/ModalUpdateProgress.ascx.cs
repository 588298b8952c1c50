namespace EvlaVia {
    using System.Web.UI;
    using System.Web;

    public partial class ModalUpdateProgress : System.Web.UI.UserControl
    {
    }
}
