/*
 * Renders a DevExpress grid data cell as a left-aligned image whose URL is built from the cell's
 * text.
 */
using System.Web.UI;
using System.Web.UI.WebControls;
using DevExpress.Web;

internal class ShareIconTemplate : ITemplate
{
    public void InstantiateIn(Control container)
    {
        var img = new Image();
        // The cast throws InvalidCastException if this template is placed anywhere other than a
        // grid data item cell.
        var gridContainer = (GridViewDataItemTemplateContainer)container;
        img.ImageUrl = string.Format("images/Folder/{0}", gridContainer.Text);
        img.ImageAlign = ImageAlign.Left;
        container.Controls.Add(img);
    }
}
