// Stand-in for DevExpress's drop-down editor's window: the controls of its DropDownWindowTemplate (SignatureLog's user
// list lstUser, found by chkUser.FindControl) are the editor's children, shown below its text box.
using System;
using System.ComponentModel;
using System.Web.UI;

namespace DevExpress.Web
{
    public partial class ASPxDropDownEdit : INamingContainer
    {
        [PersistenceMode(PersistenceMode.InnerProperty), TemplateContainer(typeof(ASPxDropDownEdit)), Browsable(false)]
        public ITemplate DropDownWindowTemplate { get; set; }
        protected override void OnInit(EventArgs e)
        {
            base.OnInit(e);
            if (DropDownWindowTemplate != null) DropDownWindowTemplate.InstantiateIn(this);
        }
        protected override void Render(HtmlTextWriter writer)
        {
            RenderBeginTag(writer);
            RenderEndTag(writer);
            foreach (Control c in Controls) c.RenderControl(writer);
        }
    }
}
