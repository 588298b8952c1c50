/*
 * Shows a grid data cell as a left-aligned image, loading the file named by the cell text.
 */
using DevExpress.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

internal class SignReqIconTemplate : ITemplate
{
    public void InstantiateIn(Control container)
    {
        var img = new Image();
        var gridContainer = (GridViewDataItemTemplateContainer)container;
        // For example, cell text "a.png" becomes the relative URL "images/Folder/a.png"; the text
        // is inserted unescaped.
        img.ImageUrl = string.Format("images/Folder/{0}", gridContainer.Text);
        img.ImageAlign = ImageAlign.Left;
        container.Controls.Add(img);
    }
}
