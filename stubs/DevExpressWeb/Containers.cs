// Stand-in for DevExpress's ASP.NET containers: panels, round panels, popup windows, callback panels, page/tab
// controls, splitters and the loading panel, as div panels whose children render inside them. A callback of a
// callback panel or ASPxCallback comes in as a post-back to it (its argument the callback's parameter).
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace DevExpress.Web
{
    [ParseChildren(false), PersistChildren(true)]   // the controls written inside a panel in markup are its children
    public class ASPxPanelBase : ASPxWebControl
    {
        public ASPxPanelBase() : base(HtmlTextWriterTag.Div) { }
        public string HeaderText { get; set; }
        public bool ShowHeader { get; set; } = true;
        protected override void RenderContents(HtmlTextWriter writer)
        {
            if (ShowHeader && !string.IsNullOrEmpty(HeaderText))
            {
                writer.AddAttribute(HtmlTextWriterAttribute.Class, "dxHeader");
                writer.RenderBeginTag(HtmlTextWriterTag.Div);
                writer.WriteEncodedText(HeaderText);
                writer.RenderEndTag();
            }
            base.RenderContents(writer);
        }
    }
    public class ContentControl : Control { }
    public class PanelContent : ContentControl { }
    public class PopupControlContentControl : ContentControl { }
    public class SplitterContentControl : ContentControl { }

    public class ASPxPanel : ASPxPanelBase { }
    public class ASPxRoundPanel : ASPxPanelBase { public Unit ContentHeight { get; set; } }
    /// <summary>
    /// Text and Modal are only stored in this stub. The panel renders its header and children but
    /// not its text, and no overlay covers the page, unlike DevExpress's loading panel, which shows
    /// its text and can cover the page when Modal is on.
    /// </summary>
    public class ASPxLoadingPanel : ASPxPanelBase { public ASPxLoadingPanel() { ClientVisible = false; } public string Text { get; set; } public bool Modal { get; set; } }
    public class ASPxGlobalEvents : ASPxWebControl { }
    public class ASPxHint : ASPxWebControl { }

    /// <summary>A popup window: its content renders in a div shown on page load (ShowOnPageLoad) or by script.</summary>
    public class ASPxPopupControl : ASPxPanelBase
    {
        public bool ShowOnPageLoad { get { return ViewState["show"] as bool? ?? false; } set { ViewState["show"] = value; } }
        public string ContentUrl { get; set; }
        /// <summary>
        /// PopupElementID and Modal are only stored in this stub. Clicking that element does not
        /// show the popup, and no overlay covers the page, unlike DevExpress's popup control.
        /// </summary>
        public string PopupElementID { get; set; }
        public bool Modal { get; set; }
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            if (!ShowOnPageLoad) writer.AddStyleAttribute(HtmlTextWriterStyle.Display, "none");
            base.AddAttributesToRender(writer);
        }
        protected override void RenderContents(HtmlTextWriter writer)
        {
            base.RenderContents(writer);
            if (!string.IsNullOrEmpty(ContentUrl))
            {
                writer.AddAttribute(HtmlTextWriterAttribute.Src, ResolveClientUrl(ContentUrl));
                writer.RenderBeginTag(HtmlTextWriterTag.Iframe);
                writer.RenderEndTag();
            }
        }
    }

    /// <summary>A panel whose Callback runs on a post-back to it.</summary>
    public class ASPxCallbackPanel : ASPxPanelBase, IPostBackEventHandler
    {
        public event CallbackEventHandlerBase Callback;
        public string SettingsLoadingPanelText { get; set; }
        public void RaisePostBackEvent(string eventArgument) { Callback?.Invoke(this, new CallbackEventArgsBase(eventArgument)); }
    }
    public class ASPxCallback : ASPxWebControl, IPostBackEventHandler
    {
        public event CallbackEventHandler Callback;
        /// <summary>
        /// A Result reaches the client only after a full post-back, as a global variable written by
        /// a startup script, which the client library's CallbackComplete reads. DevExpress's
        /// ASPxCallback sends it back in an asynchronous callback without reloading the page.
        /// </summary>
        public void RaisePostBackEvent(string eventArgument)
        {
            var e = new CallbackEventArgs(eventArgument);
            Callback?.Invoke(this, e);
            if (e.Result != null && Page != null)
                ScriptManager.RegisterStartupScript(Page, typeof(ASPxCallback), UniqueID, "window['" + (ClientInstanceName ?? ClientID) + "_result'] = " + System.Web.HttpUtility.JavaScriptStringEncode(e.Result, true) + ";", true);
        }
    }

    public class TabPageCollection : Collection<TabPage>
    {
        public TabPage FindByName(string name) { return this.FirstOrDefault(t => t.Name == name); }
        public TabPage Add(string text) { var t = new TabPage { Text = text }; Add(t); return t; }
        public TabPage Add(string text, string name) { var t = new TabPage { Text = text, Name = name }; Add(t); return t; }
        internal ASPxPageControl Owner;
        protected override void InsertItem(int index, TabPage item) { item.Owner = Owner; base.InsertItem(index, item); }
    }
    /// <summary>Page control: tabs whose pages are the child controls, the active one shown.</summary>
    public class ASPxPageControl : ASPxWebControl
    {
        public TabPageCollection TabPages { get; } = new TabPageCollection();
        public int ActiveTabIndex { get { return ViewState["tab"] as int? ?? 0; } set { ViewState["tab"] = value; } }
        public TabPage ActiveTabPage { get { return ActiveTabIndex >= 0 && ActiveTabIndex < TabPages.Count ? TabPages[ActiveTabIndex] : null; } set { ActiveTabIndex = TabPages.IndexOf(value); } }
        public event EventHandler<TabControlEventArgs> ActiveTabChanged;
        internal void RaiseActiveTabChanged() { ActiveTabChanged?.Invoke(this, new TabControlEventArgs(ActiveTabPage)); }
        public ASPxPageControl() { TabPages.Owner = this; }
    }
    public class ASPxTabControl : ASPxPageControl { public TabPageCollection Tabs { get { return TabPages; } } }

    public class SplitterPane { public Collection<SplitterPane> Panes { get; } = new Collection<SplitterPane>(); public string Name { get; set; } public bool Collapsed { get; set; } public Unit Size { get; set; } public bool Visible { get; set; } = true; public string ContentUrl { get; set; } }
    public class ASPxSplitter : ASPxWebControl
    {
        public Collection<SplitterPane> Panes { get; } = new Collection<SplitterPane>();
    }

    [ParseChildren(true)] public class RibbonTab { public string Name { get; set; } public string Text { get; set; } public bool Visible { get; set; } = true; public Collection<RibbonGroup> Groups { get; } = new Collection<RibbonGroup>(); }
    public class ASPxRibbon : ASPxWebControl
    {
        public Collection<RibbonTab> Tabs { get; } = new Collection<RibbonTab>();
        // the items' enabled states are kept across post-backs, as the real ribbon keeps them in its view state
        IEnumerable<RibbonItemBase> Items() { return Tabs.SelectMany(t => t.Groups).SelectMany(g => g.Items); }
        protected override object SaveViewState() { return new Pair(base.SaveViewState(), Items().Select(i => i.ClientEnabled).ToArray()); }
        protected override void LoadViewState(object state)
        {
            var p = (Pair)state; base.LoadViewState(p.First);
            var items = Items().ToList(); var on = (bool[])p.Second;
            for (int i = 0; i < on.Length && i < items.Count; i++) items[i].ClientEnabled = on[i];
        }
        // the tabs' items as buttons; a click runs the page's CommandExecuted handler with the item's name
        protected override void RenderContents(HtmlTextWriter writer)
        {
            string handler = ClientSideEvents["CommandExecuted"];
            foreach (var tab in Tabs) if (tab.Visible) foreach (var group in tab.Groups) foreach (var item in group.Items) if (item.Visible)
            {
                writer.AddAttribute(HtmlTextWriterAttribute.Type, "button");
                writer.AddAttribute(HtmlTextWriterAttribute.Value, item.Text ?? item.Name ?? "");
                writer.AddAttribute("data-name", item.Name ?? "");
                if (!item.ClientEnabled) writer.AddAttribute(HtmlTextWriterAttribute.Disabled, "disabled");
                if (!string.IsNullOrEmpty(handler)) writer.AddAttribute(HtmlTextWriterAttribute.Onclick, "(" + handler + ")(this, {item: {name: this.getAttribute('data-name')}});");
                writer.RenderBeginTag(HtmlTextWriterTag.Input);
                writer.RenderEndTag();
            }
        }
    }
}
