/*
 * User control whose ShowWorkflowUser property stores a flag in _ShowLinkButton; setting it and
 * clicking the button each write fixed text into ASPxTextBox1.
 */
using DevExpress.Web;
using System;
using System.Web;
using System.Web.UI;
namespace EvlaVia
{
    public partial class UC1 : System.Web.UI.UserControl
    {
        private bool _ShowLinkButton = true;

        public bool ShowWorkflowUser
        {
            get { return _ShowLinkButton; }
            // Setting the property, even to its current value, also overwrites the text box.
            set { _ShowLinkButton = value; ASPxTextBox1.Text = "value avi gai"; }
        }

        protected void ASPxButton1_Click(object sender, EventArgs e)
        {
            ASPxTextBox1.Text = "value from button";
        }
    }
}
