// Stand-in for DevExpress's ASPxMenu and ASPxPopupMenu: a list of items (nested) rendered as links that post back
// the item's name; ItemClick is raised on the server for it. An item not Enabled/ClientEnabled is drawn greyed and
// cannot be clicked, nor can its sub-items; one not ClientVisible is hidden.
using System;
using System.Collections.Generic;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace DevExpress.Web
{
    public class ItemImageProperties { public string Url { get; set; } public Unit Width { get; set; } public Unit Height { get; set; } }

    public class MenuItem
    {
        public MenuItem() { Items = new MenuItemCollection(this); }
        public MenuItem(string text) : this() { Text = text; }
        public MenuItem(string text, string name) : this(text) { Name = name; }
        public MenuItem(string text, string name, string imageUrl) : this(text, name) { Image.Url = imageUrl; }
        public string Name { get; set; }
        public string Text { get; set; }
        public string ToolTip { get; set; }
        public string NavigateUrl { get; set; }
        public bool Visible { get; set; } = true;
        public bool Enabled { get; set; } = true;
        public bool ClientVisible { get; set; } = true;
        public bool ClientEnabled { get; set; } = true;
        public bool BeginGroup { get; set; }
        public object DataItem { get; set; }
        public ItemImageProperties Image { get; } = new ItemImageProperties();
        public MenuItemCollection Items { get; }
        public MenuItem Parent { get; internal set; }
        public ITemplate Template { get; set; }
        public bool EnableScrolling { get; set; }
        public AppearanceStyle ItemStyle { get; } = new AppearanceStyle();
        internal Control TemplateContainer;
        /// <summary>A control of the item's template (instantiated when the menu creates its child controls).</summary>
        public Control FindControl(string id) { return TemplateContainer?.FindControl(id); }
        public int Index { get { return Parent == null ? -1 : Parent.Items.IndexOf(this); } }
    }

    public class MenuItemCollection : Collection<MenuItem>
    {
        readonly MenuItem owner;
        public MenuItemCollection() { }
        internal MenuItemCollection(MenuItem owner) { this.owner = owner; }
        public MenuItem Add(string text) { var i = new MenuItem(text); Add(i); return i; }
        public MenuItem Add(string text, string name) { var i = new MenuItem(text, name); Add(i); return i; }
        public MenuItem Add(string text, string name, string imageUrl) { var i = new MenuItem(text, name, imageUrl); Add(i); return i; }
        public MenuItem FindByName(string name)
        {
            foreach (var i in this) { if (i.Name == name) return i; var f = i.Items.FindByName(name); if (f != null) return f; }
            return null;
        }
        public MenuItem FindByText(string text)
        {
            foreach (var i in this) { if (i.Text == text) return i; var f = i.Items.FindByText(text); if (f != null) return f; }
            return null;
        }
        protected override void InsertItem(int index, MenuItem item) { item.Parent = owner; base.InsertItem(index, item); }
    }

    public class MenuItemEventArgs : EventArgs
    {
        public MenuItemEventArgs(MenuItem item) { Item = item; }
        public MenuItem Item { get; }
    }
    public delegate void MenuItemEventHandler(object source, MenuItemEventArgs e);

    public class ASPxMenuBase : ASPxWebControl, IPostBackEventHandler, INamingContainer   // its item templates' controls are named under it
    {
        public ASPxMenuBase() : base(HtmlTextWriterTag.Div) { }
        public MenuItemCollection Items { get; } = new MenuItemCollection();
        public event MenuItemEventHandler ItemClick;
        public bool AutoPostBack { get; set; }
        public void RaisePostBackEvent(string eventArgument)
        {
            var item = Items.FindByName(eventArgument);
            if (item != null) ItemClick?.Invoke(this, new MenuItemEventArgs(item));
        }
        protected override void CreateChildControls()
        {
            base.CreateChildControls();
            int n = 0;
            Action<MenuItemCollection> make = null;
            make = items =>
            {
                foreach (var i in items)
                {
                    if (i.Template != null && i.TemplateContainer == null)
                    {
                        var c = new MenuItemTemplateContainer(i) { ID = "ITC" + n++ };
                        i.Template.InstantiateIn(c);
                        Controls.Add(c);
                        i.TemplateContainer = c;
                    }
                    make(i.Items);
                }
            };
            make(Items);
        }
        protected override void OnInit(EventArgs e) { base.OnInit(e); EnsureChildControls(); }
        protected override void RenderContents(HtmlTextWriter writer) { RenderItems(writer, Items, false); }
        /// <summary>
        /// The items are drawn as plain nested lists of links whose href posts the item's name
        /// back. This stub has none of the scripts, pop-out submenus or hover styles that
        /// DevExpress renders.
        /// </summary>
        void RenderItems(HtmlTextWriter w, MenuItemCollection items, bool parentOff)
        {
            w.RenderBeginTag(HtmlTextWriterTag.Ul);
            foreach (var i in items)
            {
                if (!i.Visible) continue;
                w.AddAttribute("data-item-name", i.Name ?? "");
                bool off = parentOff || !i.Enabled || !i.ClientEnabled;   // a disabled item (and its sub-items, which it opens no more) is drawn greyed, without a link, and cannot be clicked
                if (off) { w.AddAttribute("aria-disabled", "true"); w.AddStyleAttribute(HtmlTextWriterStyle.Color, "#999"); }
                if (!i.ClientVisible) w.AddStyleAttribute(HtmlTextWriterStyle.Display, "none");
                w.RenderBeginTag(HtmlTextWriterTag.Li);
                if (i.TemplateContainer != null) { i.TemplateContainer.RenderControl(w); w.RenderEndTag(); continue; }
                if (!off) w.AddAttribute(HtmlTextWriterAttribute.Href, !string.IsNullOrEmpty(i.NavigateUrl) ? i.NavigateUrl : Page.ClientScript.GetPostBackClientHyperlink(this, i.Name ?? ""));
                // The item's image, tooltip and group separator are kept but not drawn here,
                // unlike DevExpress, which shows them.
                w.RenderBeginTag(HtmlTextWriterTag.A);
                w.WriteEncodedText(i.Text ?? i.Name ?? "");
                w.RenderEndTag();
                if (i.Items.Count > 0) RenderItems(w, i.Items, off);
                w.RenderEndTag();
            }
            w.RenderEndTag();
        }
        // The items (those of the markup and those the page added or changed) are kept in the view state, as the
        // menu keeps them across post-backs: an item is saved as its name, text, flags, link, image and sub-items.
        protected override object SaveViewState() { return new object[] { base.SaveViewState(), SaveItems(Items) }; }
        protected override void LoadViewState(object state)
        {
            var s = state as object[];
            if (s == null) { base.LoadViewState(state); return; }
            base.LoadViewState(s[0]);
            LoadItems(Items, (object[])s[1]);
        }
        static object[] SaveItems(MenuItemCollection items)
        {
            var list = new List<object>();
            foreach (var i in items)
                list.Add(new object[] { i.Name, i.Text, i.Visible, i.Enabled, i.ClientVisible, i.NavigateUrl, i.BeginGroup, i.Image.Url, i.ToolTip, SaveItems(i.Items), i.ClientEnabled });
            return list.ToArray();
        }
        static void LoadItems(MenuItemCollection items, object[] saved)
        {
            var kept = new List<MenuItem>(items);
            items.Clear();
            foreach (object[] s in saved)
            {
                var i = kept.Find(k => k.Name == (string)s[0] && (s[0] != null || k.Text == (string)s[1])) ?? new MenuItem((string)s[1], (string)s[0]);
                kept.Remove(i);
                i.Visible = (bool)s[2]; i.Enabled = (bool)s[3]; i.ClientVisible = (bool)s[4]; i.NavigateUrl = (string)s[5];
                i.BeginGroup = (bool)s[6]; i.Image.Url = (string)s[7]; i.ToolTip = (string)s[8];
                LoadItems(i.Items, (object[])s[9]);
                if (s.Length > 10) i.ClientEnabled = (bool)s[10];
                items.Add(i);
            }
        }
    }
    public class MenuItemTemplateContainer : Control, INamingContainer { public MenuItemTemplateContainer(MenuItem item) { Item = item; } public MenuItem Item { get; } }
    public class ASPxMenu : ASPxMenuBase { }
    /// <summary>
    /// PopupElementID is ignored, so the popup menu is drawn in place like a plain menu. DevExpress
    /// shows it on the named element instead.
    /// </summary>
    public class ASPxPopupMenu : ASPxMenuBase { public string PopupElementID { get; set; } }
}
