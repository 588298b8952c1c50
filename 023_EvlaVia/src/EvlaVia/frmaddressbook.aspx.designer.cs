namespace EvlaVia
{
    // The controls frmaddressbook.aspx.cs uses and no file declares (the page's designer part).
    public partial class frmAddressBook
    {
        protected global::DevExpress.Web.ASPxGridView gdEmailList;
        protected global::DevExpress.Web.ASPxComboBox cmbShow;
    }
}
