namespace EvlaVia
{
    // The controls iconlist.aspx.cs uses and no file declares (the page's designer part).
    public partial class iconlist
    {
        protected global::DevExpress.Web.ASPxDataView ASPxDataView1;
    }
}
