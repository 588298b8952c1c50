// Stand-in for DevExpress's ASP.NET editors over System.Web's own controls (they render and post back as those do).
// Each one carries the client name, client visibility, JS properties and client events of the DevExpress control.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace DevExpress.Web
{
    public class ASPxLabel : Label
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxHyperLink : HyperLink
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxImage : System.Web.UI.WebControls.Image
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxBinaryImage : System.Web.UI.WebControls.Image
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxButton : Button
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxTextBox : TextBox
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
        public object Value { get { return string.IsNullOrEmpty(Text) ? null : Text; } set { Text = value == null ? "" : Convert.ToString(value); } }
        public bool Password { get { return TextMode == TextBoxMode.Password; } set { TextMode = value ? TextBoxMode.Password : TextBoxMode.SingleLine; } }
    }

    public class ASPxMemo : TextBox
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
        public ASPxMemo() { TextMode = TextBoxMode.MultiLine; }
        public object Value { get { return string.IsNullOrEmpty(Text) ? null : Text; } set { Text = value == null ? "" : Convert.ToString(value); } }
    }

    public class ASPxCheckBox : CheckBox
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
        public object Value { get { return Checked; } set { Checked = value is bool b ? b : Convert.ToString(value) == "1" || string.Equals(Convert.ToString(value), "true", StringComparison.OrdinalIgnoreCase); } }
    }

    public class ASPxRadioButton : RadioButton
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxSpinEdit : TextBox
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxDateEdit : TextBox
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxTimeEdit : TextBox
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxButtonEdit : TextBox
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxDropDownEdit : TextBox
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxTokenBox : TextBox
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxComboBox : DropDownList
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxListBox : ListBox
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxCheckBoxList : CheckBoxList
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxRadioButtonList : RadioButtonList
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxProgressBar : Label
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxUploadControl : FileUpload
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxPanel : Panel
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxRoundPanel : Panel
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxCallbackPanel : Panel
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxPopupControl : Panel
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class PopupControlContentControl : Panel
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class PanelContent : Panel
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class SplitterContentControl : Panel
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ContentControl : Panel
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxCallback : Panel
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxLoadingPanel : Panel
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxGlobalEvents : Panel
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxHint : Panel
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxPageControl : Panel
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxTabControl : Panel
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxSplitter : Panel
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxRibbon : Panel
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxGridLookup : Panel
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxGridViewExporter : Panel
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxDataView : Panel
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public class ASPxTreeView : Panel
    {
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

}
