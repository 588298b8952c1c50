/*
 * Renders each grid cell as a clickable image, taking its file name and a client-side value from
 * the cell text.
 */
using System;
using System.Web;
using System.Web.UI;
using DevExpress.Web;
using DevExpress.Web;

namespace EvlaVia
{
    class WFProcessAttachmentButton : ITemplate
    {
        public void InstantiateIn(Control container)
        {
            ASPxImage img = new ASPxImage();
            GridViewDataItemTemplateContainer gc = (GridViewDataItemTemplateContainer)container;
            // Cell text must hold the separator; without it the array has one element and data[1]
            // throws.
            string[] data = gc.Text.Split(new string[] { "♠" }, StringSplitOptions.None);
            img.ImageUrl = String.Format("images/WorkFlow/{0}", data[0]);
            img.ClientSideEvents.Click = "ImageClick";
            // The second part is sent to the browser as cp_JSPROP.
            img.JSProperties["cp_JSPROP"] = data[1];

            container.Controls.Add(img);
        }
    }
}
