// The site's asp:TextBox (Web.config maps the tag to it). Mono's TextBox writes a line break after <textarea> and its
// HtmlTextWriter then writes the indent of the server tags around the box before the text: the browser drops only the
// line break, so a multi-line box's text came back with that indent in front, more at each post-back.
namespace EvlaVia
{
    public class SiteTextBox : System.Web.UI.WebControls.TextBox
    {
        protected override void Render(System.Web.UI.HtmlTextWriter writer)
        {
            int indent = writer.Indent;
            writer.Indent = 0;
            base.Render(writer);
            writer.Indent = indent;
        }
    }
}
