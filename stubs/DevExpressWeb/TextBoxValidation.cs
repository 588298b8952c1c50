// Stand-in for DevExpress.Web's text box as the target of ASP.NET validators (the web client's request-link page
// validates its e-mail and code boxes with them): the value validated is the text.
using System.Web.UI;

namespace DevExpress.Web
{
    [ValidationProperty("Text")]
    public partial class ASPxTextBox { }
}
