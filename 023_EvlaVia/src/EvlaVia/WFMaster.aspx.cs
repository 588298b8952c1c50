using System;
using System.Web;
using System.Web.UI;
using DevExpress.Web;

namespace EvlaVia
{
    class WFDetailAttachmentButton : ITemplate
    {

        /// <summary>
        /// Instantiates the template.
        /// </summary>
        /// <param name="container">The control that will contain the template.</param>
        public void InstantiateIn(System.Web.UI.Control container)
        {
            // Creates an image control.
            ASPxImage ImageBtn = new ASPxImage();
            GridViewDataItemTemplateContainer cc = (GridViewDataItemTemplateContainer)container;
            string[] x = cc.Text.Split(new string[] { "♠" }, StringSplitOptions.None);
            ImageBtn.ImageUrl = string.Format("images/WorkFlow/{0}", x[1]);
            if (x[0] == "M")
            {
                ImageBtn.ClientSideEvents.Click = "ImageClick";     // Call JS Function
            }
            else
            {
                ImageBtn.ClientSideEvents.Click = "DetailImageClick";     // Call JS Function
            }
            ImageBtn.JSProperties["cp_JSPROP"] = x[2];        //Passing Parameters to Javascript
            container.Controls.Add(ImageBtn);
        }
    }
}
