namespace EvlaVia
{
    // The controls Flaglist.aspx.cs uses and no file declares (the page's designer part).
    public partial class Flaglist
    {
        protected global::DevExpress.Web.ASPxGridView gdFlag;
    }
}
