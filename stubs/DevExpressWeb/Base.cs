// Stand-in for DevExpress's ASP.NET controls: the shared base of the controls, client-side settings and callbacks.
using System;
using System.Collections.Generic;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace DevExpress.Web
{
    public class ClientSideEvents
    {
        readonly Dictionary<string, string> handlers = new Dictionary<string, string>();
        public string this[string name] { get { string v; return handlers.TryGetValue(name, out v) ? v : ""; } set { handlers[name] = value; } }
        public string Init { get { return this["Init"]; } set { this["Init"] = value; } }
        public string Click { get { return this["Click"]; } set { this["Click"] = value; } }
        public string ValueChanged { get { return this["ValueChanged"]; } set { this["ValueChanged"] = value; } }
        public string SelectedIndexChanged { get { return this["SelectedIndexChanged"]; } set { this["SelectedIndexChanged"] = value; } }
        public string EndCallback { get { return this["EndCallback"]; } set { this["EndCallback"] = value; } }
        public string CheckedChanged { get { return this["CheckedChanged"]; } set { this["CheckedChanged"] = value; } }
        public string ItemClick { get { return this["ItemClick"]; } set { this["ItemClick"] = value; } }
        public string ItemMouseOver { get { return this["ItemMouseOver"]; } set { this["ItemMouseOver"] = value; } }
        public string KeyPress { get { return this["KeyPress"]; } set { this["KeyPress"] = value; } }
        public string KeyDown { get { return this["KeyDown"]; } set { this["KeyDown"] = value; } }
        public string LostFocus { get { return this["LostFocus"]; } set { this["LostFocus"] = value; } }
        public string GotFocus { get { return this["GotFocus"]; } set { this["GotFocus"] = value; } }
        public string TextChanged { get { return this["TextChanged"]; } set { this["TextChanged"] = value; } }
        public string Shown { get { return this["Shown"]; } set { this["Shown"] = value; } }
        public string Closing { get { return this["Closing"]; } set { this["Closing"] = value; } }
        public string CloseUp { get { return this["CloseUp"]; } set { this["CloseUp"] = value; } }
        public string ButtonClick { get { return this["ButtonClick"]; } set { this["ButtonClick"] = value; } }
        public string FocusedRowChanged { get { return this["FocusedRowChanged"]; } set { this["FocusedRowChanged"] = value; } }
        public string FocusedNodeChanged { get { return this["FocusedNodeChanged"]; } set { this["FocusedNodeChanged"] = value; } }
        public string RowClick { get { return this["RowClick"]; } set { this["RowClick"] = value; } }
        public string RowDblClick { get { return this["RowDblClick"]; } set { this["RowDblClick"] = value; } }
        public string SelectionChanged { get { return this["SelectionChanged"]; } set { this["SelectionChanged"] = value; } }
        public string ContextMenu { get { return this["ContextMenu"]; } set { this["ContextMenu"] = value; } }
        public string NodeClick { get { return this["NodeClick"]; } set { this["NodeClick"] = value; } }
        public string BeginCallback { get { return this["BeginCallback"]; } set { this["BeginCallback"] = value; } }
        public string CallbackComplete { get { return this["CallbackComplete"]; } set { this["CallbackComplete"] = value; } }
        public string FileUploadComplete { get { return this["FileUploadComplete"]; } set { this["FileUploadComplete"] = value; } }
        public string FilesUploadComplete { get { return this["FilesUploadComplete"]; } set { this["FilesUploadComplete"] = value; } }
        public string Validation { get { return this["Validation"]; } set { this["Validation"] = value; } }
        public string DateChanged { get { return this["DateChanged"]; } set { this["DateChanged"] = value; } }
        public string CustomButtonClick { get { return this["CustomButtonClick"]; } set { this["CustomButtonClick"] = value; } }
        public string ActiveTabChanged { get { return this["ActiveTabChanged"]; } set { this["ActiveTabChanged"] = value; } }
        public string ControlsInitialized { get { return this["ControlsInitialized"]; } set { this["ControlsInitialized"] = value; } }
        public string PopUp { get { return this["PopUp"]; } set { this["PopUp"] = value; } }
        public string TokensChanged { get { return this["TokensChanged"]; } set { this["TokensChanged"] = value; } }
        public IEnumerable<KeyValuePair<string, string>> All { get { return handlers; } }
        public string CommandExecuted { get { return this["CommandExecuted"]; } set { this["CommandExecuted"] = value; } }
    }

    public class BackwardCompatibilitySettings
    {
        public bool DataControlAllowReadUnlistedFieldsFromClientApiDefaultValue { get; set; }
    }

    /// <summary>Base of the controls: a client name, client-visible flag, JS properties and client events, written into the page.</summary>
    public partial class ASPxWebControl : WebControl
    {
        public ASPxWebControl() : base(HtmlTextWriterTag.Div) { }
        public ASPxWebControl(HtmlTextWriterTag tag) : base(tag) { }
        public static BackwardCompatibilitySettings BackwardCompatibility { get; } = new BackwardCompatibilitySettings();
        /// <summary>
        /// The body is empty, so nothing is registered on the page. DevExpress registers its client
        /// scripts for the page here.
        /// </summary>
        public static void RegisterBaseScript(Page page) { }
        public static string GlobalTheme { get; set; }
        public string ClientInstanceName { get; set; }
        public bool ClientVisible { get { return ViewState["cv"] as bool? ?? true; } set { ViewState["cv"] = value; } }
        public bool ClientEnabled { get { return ViewState["ce"] as bool? ?? true; } set { ViewState["ce"] = value; } }
        public Dictionary<string, object> JSProperties { get; } = new Dictionary<string, object>();
        public ClientSideEvents ClientSideEvents { get; } = new ClientSideEvents();
        public bool EnableCallBacks { get; set; } = true;
        public bool IsCallback { get { return Page != null && Page.IsCallback; } }
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            WebControlHelper.AddClientAttributes(this, writer, ClientInstanceName, ClientVisible);
        }
    }

    public static class WebControlHelper
    {
        public static void AddClientAttributes(WebControl c, HtmlTextWriter writer, string clientName, bool clientVisible)
        {
            if (!string.IsNullOrEmpty(clientName)) writer.AddAttribute("data-client-name", clientName);
            if (!clientVisible) writer.AddStyleAttribute(HtmlTextWriterStyle.Display, "none");
        }
    }

    public class CallbackEventArgsBase : EventArgs
    {
        public CallbackEventArgsBase(string parameter) { Parameter = parameter; }
        public string Parameter { get; }
    }
    public class CallbackEventArgs : CallbackEventArgsBase
    {
        public CallbackEventArgs(string parameter) : base(parameter) { }
        public string Result { get; set; }
    }
    public delegate void CallbackEventHandlerBase(object source, CallbackEventArgsBase e);
    public delegate void CallbackEventHandler(object source, CallbackEventArgs e);
}
