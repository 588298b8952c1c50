// Stand-in for DevExpress's ASP.NET editors: each renders the HTML form element of its System.Web counterpart
// (input, textarea, select, checkbox) and loads its posted value back on post-back, so pages render and post back.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace DevExpress.Web
{
    public enum DropDownStyle { DropDown, DropDownList }
    public enum EditFormat { Date, DateTime, Time, Custom }
    public enum SpinEditNumberType { Float, Integer }
    public enum ListEditSelectionMode { Single, Multiple, CheckColumn }
    public enum ErrorDisplayMode { ImageWithTooltip, ImageWithText, Text, None }
    public enum CheckState { Checked, Unchecked, Indeterminate }

    public class RequiredFieldSettings { public bool IsRequired { get; set; } public string ErrorText { get; set; } }
    public partial class ValidationSettings
    {
        /// <summary>
        /// Nothing in this stub checks RequiredField, ErrorText, EnableCustomValidation or
        /// ErrorDisplayMode, or sets IsValid from them. DevExpress's editors validate against these
        /// settings and show the error text. Of these settings, only the upload control reads
        /// AllowedFileExtensions and MaxFileSize here.
        /// </summary>
        public RequiredFieldSettings RequiredField { get; } = new RequiredFieldSettings();
        public string ValidationGroup { get; set; }
        public string ErrorText { get; set; }
        public bool EnableCustomValidation { get; set; }
        public ErrorDisplayMode ErrorDisplayMode { get; set; }
        public string[] AllowedFileExtensions { get; set; } = new string[0];
        public long MaxFileSize { get; set; }
    }
    public enum MaskIncludeLiteralsMode { All, None, DecimalSymbol, MaskChars }
    /// <summary>
    /// The mask settings are only stored in this stub. The text box renders a plain input and takes
    /// any text typed or posted, unlike DevExpress's masked editors, which hold the text to Mask.
    /// </summary>
    public class MaskSettings { public string Mask { get; set; } public MaskIncludeLiteralsMode IncludeLiterals { get; set; } public string ErrorText { get; set; } public bool ShowHints { get; set; } public char PromptChar { get; set; } = '_'; }
    public class CalendarProperties { public bool ShowClearButton { get; set; } = true; public bool ShowTodayButton { get; set; } = true; }

    /// <summary>Base of the editors and static editors: a value, read-only and caption.</summary>
    public class ASPxEditBase : ASPxWebControl
    {
        public ASPxEditBase() : base(HtmlTextWriterTag.Span) { }
        public ASPxEditBase(HtmlTextWriterTag tag) : base(tag) { }
        public virtual object Value { get { return ViewState["v"]; } set { ViewState["v"] = value; } }
        public bool ReadOnly { get; set; }
        public string Caption { get; set; }
        public bool EncodeHtml { get; set; } = true;
    }

    /// <summary>An editor whose value posts back under its UniqueID.</summary>
    public class ASPxEdit : ASPxEditBase, IPostBackDataHandler
    {
        public ASPxEdit() : base(HtmlTextWriterTag.Input) { }
        public ASPxEdit(HtmlTextWriterTag tag) : base(tag) { }
        public ValidationSettings ValidationSettings { get; } = new ValidationSettings();
        public bool IsValid { get; set; } = true;
        public string NullText { get; set; }
        public bool AutoPostBack { get; set; }
        public event EventHandler ValueChanged;

        protected override void OnPreRender(EventArgs e) { base.OnPreRender(e); if (Page != null) Page.RegisterRequiresPostBack(this); }

        /// <summary>The posted text turned into the editor's value.</summary>
        protected virtual void SetPostedText(string text) { Value = string.IsNullOrEmpty(text) ? null : text; }
        public virtual bool LoadPostData(string postDataKey, NameValueCollection postCollection)
        {
            if (ReadOnly || !Enabled) return false;
            string before = Convert.ToString(Value);
            SetPostedText(postCollection[postDataKey]);
            return before != Convert.ToString(Value);
        }
        public virtual void RaisePostDataChangedEvent() { ValueChanged?.Invoke(this, EventArgs.Empty); }

        public static void ClearEditorsInContainer(Control container)
        {
            foreach (Control c in container.Controls)
            {
                if (c is ASPxEdit e) e.Value = null;
                ClearEditorsInContainer(c);
            }
        }
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID);
            if (ReadOnly) writer.AddAttribute(HtmlTextWriterAttribute.ReadOnly, "readonly");
            if (!string.IsNullOrEmpty(NullText)) writer.AddAttribute("placeholder", NullText);
            if (AutoPostBack && Page != null) writer.AddAttribute(HtmlTextWriterAttribute.Onchange, Page.ClientScript.GetPostBackEventReference(this, ""));
            base.AddAttributesToRender(writer);
        }
        /// <summary>Clears the editors in container; recursive: also those in its child controls (else only its own).</summary>
        public static void ClearEditorsInContainer(Control container, bool recursive)
        {
            foreach (Control c in container.Controls)
            {
                if (c is ASPxEdit e) e.Value = null;
                if (recursive) ClearEditorsInContainer(c, true);
            }
        }
    }

    public class ASPxTextEdit : ASPxEdit
    {
        public ASPxTextEdit() { }
        public ASPxTextEdit(HtmlTextWriterTag tag) : base(tag) { }
        public virtual string Text { get { return FormatValue(); } set { Value = string.IsNullOrEmpty(value) ? null : value; } }
        public string DisplayFormatString { get; set; }
        public int MaxLength { get; set; }
        protected virtual string FormatValue()
        {
            object v = Value;
            if (v == null) return "";
            return string.IsNullOrEmpty(DisplayFormatString) ? Convert.ToString(v) : string.Format(DisplayFormatString.Contains("{") ? DisplayFormatString : "{0:" + DisplayFormatString + "}", v);
        }
    }

    public class ASPxTextBoxBase : ASPxTextEdit
    {
        public MaskSettings MaskSettings { get; } = new MaskSettings();
        public bool Password { get; set; }
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            writer.AddAttribute(HtmlTextWriterAttribute.Type, Password ? "password" : "text");
            if (!Password) writer.AddAttribute(HtmlTextWriterAttribute.Value, Text);
            if (MaxLength > 0) writer.AddAttribute(HtmlTextWriterAttribute.Maxlength, MaxLength.ToString());
            base.AddAttributesToRender(writer);
        }
    }
    public partial class ASPxTextBox : ASPxTextBoxBase { }

    public class EditButton { public string Text { get; set; } public bool Visible { get; set; } = true; }
    public class ASPxButtonEditBase : ASPxTextBoxBase
    {
        public List<EditButton> Buttons { get; } = new List<EditButton>();
        // its buttons beside the box (a visible one raises the client ButtonClick with its index, also on a read-only box)
        protected override void Render(HtmlTextWriter writer)
        {
            base.Render(writer);
            string name = ClientInstanceName ?? ClientID, handler = ClientSideEvents.ButtonClick;
            for (int i = 0; i < Buttons.Count; i++)
            {
                if (!Buttons[i].Visible) continue;
                writer.AddAttribute(HtmlTextWriterAttribute.Type, "button");
                if (!ClientVisible) writer.AddStyleAttribute(HtmlTextWriterStyle.Display, "none");
                if (!string.IsNullOrEmpty(handler)) writer.AddAttribute(HtmlTextWriterAttribute.Onclick, "(" + handler + ")(window['" + name + "'] || { name: '" + name + "' }, { buttonIndex: " + i + ", processOnServer: false });");
                writer.RenderBeginTag(HtmlTextWriterTag.Button);
                writer.WriteEncodedText(Buttons[i].Text ?? "...");
                writer.RenderEndTag();
            }
        }
    }
    public class ASPxButtonEdit : ASPxButtonEditBase { }

    public class ASPxMemo : ASPxTextEdit
    {
        public ASPxMemo() : base(HtmlTextWriterTag.Textarea) { }
        public int Rows { get; set; }
        public int Columns { get; set; }
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            if (Rows > 0) writer.AddAttribute(HtmlTextWriterAttribute.Rows, Rows.ToString());
            if (Columns > 0) writer.AddAttribute(HtmlTextWriterAttribute.Cols, Columns.ToString());
            base.AddAttributesToRender(writer);
        }
        protected override void RenderContents(HtmlTextWriter writer) { writer.WriteEncodedText(Text); }
    }

    public class ASPxSpinEdit : ASPxButtonEditBase
    {
        public SpinEditNumberType NumberType { get; set; }
        /// <summary>
        /// MinValue and MaxValue are only stored in this stub, so a posted number outside them is
        /// taken as it is. DevExpress's spin editor keeps its value within them, with both left at
        /// zero meaning no limit.
        /// </summary>
        public decimal MinValue { get; set; }
        public decimal MaxValue { get; set; }
        public decimal Number { get { return Value == null ? 0 : Convert.ToDecimal(Value, CultureInfo.InvariantCulture); } set { Value = value; } }
        // as DevExpress's number editor: a key that makes no number is not taken as it is typed, and a posted text that
        // is no number leaves the value as it was (an emptied editor has none)
        protected override void SetPostedText(string text)
        {
            decimal d;
            if (string.IsNullOrWhiteSpace(text)) Value = null;
            else if (decimal.TryParse(text, NumberStyles.Any, CultureInfo.InvariantCulture, out d)) Value = d;
        }
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            writer.AddAttribute("onbeforeinput", "return !event.data || /^[0-9.-]*$/.test(event.data);");
            base.AddAttributesToRender(writer);
        }
    }

    public class ASPxDateEdit : ASPxButtonEditBase
    {
        /// <summary>
        /// MinDate, MaxDate and UseMaskBehavior are only stored in this stub, so any date that
        /// parses is taken as the value. DevExpress's date editor does not accept a date outside
        /// MinDate and MaxDate.
        /// </summary>
        public DateTime MinDate { get; set; } = DateTime.MinValue;
        public DateTime MaxDate { get; set; } = DateTime.MaxValue;
        public EditFormat EditFormat { get; set; }
        public string EditFormatString { get; set; }
        public bool UseMaskBehavior { get; set; }
        public CalendarProperties CalendarProperties { get; } = new CalendarProperties();
        public DateTime Date { get { return Value is DateTime d ? d : DateTime.MinValue; } set { Value = value == DateTime.MinValue ? (object)null : value; } }
        protected override string FormatValue()
        {
            if (!(Value is DateTime d)) return Convert.ToString(Value);
            return d.ToString(string.IsNullOrEmpty(EditFormatString) ? (EditFormat == EditFormat.DateTime ? "yyyy-MM-dd HH:mm" : EditFormat == EditFormat.Time ? "HH:mm" : "yyyy-MM-dd") : EditFormatString, CultureInfo.InvariantCulture);
        }
        protected override void SetPostedText(string text)
        {
            DateTime d;
            Value = DateTime.TryParse(text, CultureInfo.InvariantCulture, DateTimeStyles.None, out d) || DateTime.TryParse(text, out d) ? (object)d : null;
        }
    }
    public class ASPxTimeEdit : ASPxDateEdit
    {
        public ASPxTimeEdit() { EditFormat = EditFormat.Time; }
        public DateTime DateTime { get { return Date; } set { Date = value; } }
    }

    /// <summary>An item of a list editor (text, value, image).</summary>
    public class ListEditItem
    {
        public ListEditItem() { }
        public ListEditItem(string text) { Text = text; Value = text; }
        public ListEditItem(string text, object value) { Text = text; Value = value; }
        public ListEditItem(string text, object value, string imageUrl) : this(text, value) { ImageUrl = imageUrl; }
        public string Text { get; set; }
        public object Value { get; set; }
        public string ImageUrl { get; set; }
        public bool Selected { get; set; }
        public int Index { get; internal set; }
        public object DataItem { get; set; }
        public override string ToString() { return Text; }   // as DevExpress's item: its text
        public object GetFieldValue(string field)
        {
            if (DataItem is DataRowView rv) return rv.Row.Table.Columns.Contains(field) ? rv[field] : null;
            if (DataItem is DataRow r) return r.Table.Columns.Contains(field) ? r[field] : null;
            return null;
        }
    }

    public partial class ListEditItemCollection : Collection<ListEditItem>
    {
        public ListEditItem Add(string text) { var i = new ListEditItem(text); Add(i); return i; }
        public ListEditItem Add(string text, object value) { var i = new ListEditItem(text, value); Add(i); return i; }
        public ListEditItem Add(string text, object value, string imageUrl) { var i = new ListEditItem(text, value, imageUrl); Add(i); return i; }
        public ListEditItem FindByValue(object value) { return this.FirstOrDefault(i => Convert.ToString(i.Value) == Convert.ToString(value)); }
        public ListEditItem FindByText(string text) { return this.FirstOrDefault(i => i.Text == text); }
        public int IndexOfValue(object value) { var i = FindByValue(value); return i == null ? -1 : IndexOf(i); }
        public int IndexOfText(string text) { var i = FindByText(text); return i == null ? -1 : IndexOf(i); }
        protected override void InsertItem(int index, ListEditItem item) { Touched = true; base.InsertItem(index, item); for (int k = 0; k < Count; k++) this[k].Index = k; }
        protected override void RemoveItem(int index) { Touched = true; base.RemoveItem(index); for (int k = 0; k < Count; k++) this[k].Index = k; }
    }

    public class ListBoxColumnCollection : Collection<ListBoxColumn>
    {
        public ListBoxColumn Add(string fieldName) { var c = new ListBoxColumn(fieldName); Add(c); return c; }
        public ListBoxColumn Add(string fieldName, string caption) { var c = new ListBoxColumn(fieldName, caption); Add(c); return c; }
    }
    public class ListEditItemTemplateContainer : Control, INamingContainer { public ListEditItemTemplateContainer(ListEditItem item) { Item = item; } public ListEditItem Item { get; } }
    public class ListBoxColumn { public ListBoxColumn() { } public ListBoxColumn(string fieldName) { FieldName = fieldName; } public ListBoxColumn(string fieldName, string caption) : this(fieldName) { Caption = caption; } public string FieldName { get; set; } public string Caption { get; set; } public Unit Width { get; set; } public bool Visible { get; set; } = true; }

    /// <summary>Base of the list editors: items (given, or made from a bound DataSource by TextField/ValueField).</summary>
    public partial class ASPxListEdit : ASPxTextEdit
    {
        public ASPxListEdit() : base(HtmlTextWriterTag.Select) { }
        public ListEditItemCollection Items { get; } = new ListEditItemCollection();
        public ListBoxColumnCollection Columns { get; } = new ListBoxColumnCollection();
        public object DataSource { get; set; }
        public string DataSourceID { get; set; }
        public string TextField { get { return textField; } set { textField = FieldSet(textField, value); } }
        public string ValueField { get { return valueField; } set { valueField = FieldSet(valueField, value); } }
        public string ImageUrlField { get { return imageUrlField; } set { imageUrlField = FieldSet(imageUrlField, value); } }
        public Type ValueType { get; set; }
        public event EventHandler SelectedIndexChanged;

        // a data field named anew after the list was bound marks it as needing a new binding, done before it renders,
        // as ASP.NET's list controls do (ProfileSearch binds its date lists, then names their fields)
        string textField, valueField, imageUrlField;
        bool boundData, rebind;
        string FieldSet(string old, string value) { if (boundData && value != old) rebind = true; return value; }
        protected override void OnPreRender(EventArgs e) { if (rebind) DataBind(); base.OnPreRender(e); }

        public override void DataBind()
        {
            rebind = false;
            OnDataBinding(EventArgs.Empty);
            IEnumerable src = DataSource is DataTable dt ? dt.DefaultView : DataSource is DataSet ds && ds.Tables.Count > 0 ? ds.Tables[0].DefaultView : DataSource as IEnumerable;
            if (src == null) return;
            boundData = true;
            Items.Clear();
            foreach (object row in src)
            {
                object text = Field(row, TextField ?? (Columns.Count > 0 ? Columns[0].FieldName : null)), value = Field(row, ValueField);
                Items.Add(new ListEditItem(Convert.ToString(text), value ?? text) { DataItem = row, ImageUrl = Convert.ToString(Field(row, ImageUrlField)) });
            }
        }
        static object Field(object row, string name)
        {
            if (row == null || string.IsNullOrEmpty(name)) return null;
            if (row is DataRowView rv) return rv.Row.Table.Columns.Contains(name) ? rv[name] : null;
            var p = TypeDescriptor.GetProperties(row)[name];
            return p == null ? (row is string || row.GetType().IsPrimitive ? row : null) : p.GetValue(row);
        }

        public virtual int SelectedIndex
        {
            // the items kept from the request before (ListState.cs) are the list's again once a place in it is asked for
            get { if (KeptItem() != null) RestoreKept(); return Value == null ? -1 : Items.IndexOfValue(Value); }
            set { Value = value >= 0 && value < Items.Count ? Items[value].Value : null; markupIndex = value >= Items.Count ? value : -1; }
        }
        // an index set before the items are there (markup: SelectedIndex="0" ahead of its Items) is taken once they are
        int markupIndex = -1;
        protected override void OnInit(EventArgs e) { base.OnInit(e); if (markupIndex >= 0 && markupIndex < Items.Count) SelectedIndex = markupIndex; }
        public ListEditItem SelectedItem
        {
            get { int i = SelectedIndex; return i < 0 ? KeptItem() : Items[i]; }
            set { Value = value?.Value; }
        }
        public override object Value
        {
            get { return base.Value; }
            set { base.Value = value is string s && ValueType != null && ValueType != typeof(string) && s.Length > 0 ? Convert.ChangeType(s, ValueType, CultureInfo.InvariantCulture) : value; }
        }
        public override string Text { get { var i = SelectedItem; return i == null ? Convert.ToString(Value) : i.Text; } set { var i = Items.FindByText(value); Value = i == null ? value : i.Value; } }

        protected override void SetPostedText(string text)
        {
            var i = Items.FindByValue(text);
            Value = i != null ? i.Value : string.IsNullOrEmpty(text) ? null : text;
        }
        // raised with the page's other change events, after its Load (as the real list raises it)
        public override void RaisePostDataChangedEvent() { base.RaisePostDataChangedEvent(); SelectedIndexChanged?.Invoke(this, EventArgs.Empty); }
        protected override void RenderContents(HtmlTextWriter writer)
        {
            foreach (var i in ShownItems)
            {
                writer.AddAttribute(HtmlTextWriterAttribute.Value, Convert.ToString(i.Value));
                if (ShowsSelected(i)) writer.AddAttribute(HtmlTextWriterAttribute.Selected, "selected");
                writer.RenderBeginTag(HtmlTextWriterTag.Option);
                writer.WriteEncodedText(i.Text ?? "");
                writer.RenderEndTag();
            }
        }
        protected virtual bool ShowsSelected(ListEditItem i) { return Convert.ToString(i.Value) == Convert.ToString(Value); }
        // The items the page adds one by one (Items.Add, not a bound data source) are kept in the view state, as the
        // editor keeps them across post-backs; a list given in the markup is made again from it.
        protected override object SaveViewState()
        {
            bool bound = DataSource != null || !string.IsNullOrEmpty(ValueField) || !string.IsNullOrEmpty(TextField);
            var items = bound ? new object[0] : Items.Select(i => (object)new object[] { i.Text, i.Value is DBNull ? null : i.Value, i.ImageUrl }).ToArray();
            return new object[] { base.SaveViewState(), items, SaveKept(bound) };
        }
        protected override void LoadViewState(object state)
        {
            var s = state as object[];
            if (s == null || s.Length != 3 || !(s[1] is object[])) { base.LoadViewState(state); return; }
            base.LoadViewState(s[0]);
            LoadKept((object[])s[2]);
            if (Items.Count > 0) return;
            foreach (object[] i in (object[])s[1]) Items.Add(new ListEditItem((string)i[0], i[1], (string)i[2]));
        }
    }

    public class ASPxComboBox : ASPxListEdit
    {
        public DropDownStyle DropDownStyle { get; set; } = DropDownStyle.DropDownList;
        public bool ShowImageInEditBox { get; set; }
        public bool EnableClientSideAPI { get; set; }
        public event CallbackEventHandlerBase Callback;
        protected override void OnPreRender(EventArgs e) { base.OnPreRender(e); }
        internal void RaiseCallback(string parameter) { Callback?.Invoke(this, new CallbackEventArgsBase(parameter)); }
        /// <summary>A value that is none of the items (text typed or set) shows as the selected entry, as in the editor's box.</summary>
        protected override void RenderContents(HtmlTextWriter writer)
        {
            if (DropDownStyle == DropDownStyle.DropDown) return;
            if (Value != null && Convert.ToString(Value) != "" && Items.FindByValue(Value) == null && KeptItem() == null)
            {
                writer.AddAttribute(HtmlTextWriterAttribute.Value, Convert.ToString(Value));
                writer.AddAttribute(HtmlTextWriterAttribute.Selected, "selected");
                writer.RenderBeginTag(HtmlTextWriterTag.Option);
                writer.WriteEncodedText(Convert.ToString(Value));
                writer.RenderEndTag();
            }
            base.RenderContents(writer);
        }
        /// <summary>An editable combo (DropDownStyle.DropDown) is a text box offering its items (a datalist); the text
        /// typed or picked is its value.</summary>
        protected override HtmlTextWriterTag TagKey { get { return DropDownStyle == DropDownStyle.DropDown ? HtmlTextWriterTag.Input : base.TagKey; } }
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            // The page's client handler of a new selection runs when the list's choice changes (the list as its sender).
            string changed = ClientSideEvents.SelectedIndexChanged;
            if (!string.IsNullOrEmpty(changed) && !AutoPostBack) writer.AddAttribute(HtmlTextWriterAttribute.Onchange, "(" + changed + ")(this, {});");
            if (DropDownStyle == DropDownStyle.DropDown)
            {
                writer.AddAttribute(HtmlTextWriterAttribute.Type, "text");
                writer.AddAttribute(HtmlTextWriterAttribute.Value, Text);
                writer.AddAttribute("list", ClientID + "_list");
            }
            base.AddAttributesToRender(writer);
        }
        protected override void Render(HtmlTextWriter writer)
        {
            base.Render(writer);
            if (DropDownStyle != DropDownStyle.DropDown) return;
            writer.AddAttribute(HtmlTextWriterAttribute.Id, ClientID + "_list");
            writer.RenderBeginTag("datalist");
            foreach (var i in Items)
            {
                writer.AddAttribute(HtmlTextWriterAttribute.Value, i.Text ?? "");
                writer.RenderBeginTag(HtmlTextWriterTag.Option);
                writer.RenderEndTag();
            }
            writer.RenderEndTag();
        }
    }

    /// <summary>The selected items of a list.</summary>
    public class SelectedItemCollection : List<ListEditItem> { public SelectedItemCollection(IEnumerable<ListEditItem> items) : base(items) { } }

    public class ASPxListBox : ASPxListEdit
    {
        public ListEditSelectionMode SelectionMode { get; set; }
        public SelectedItemCollection SelectedItems { get { return new SelectedItemCollection(Items.Where(i => i.Selected || Convert.ToString(i.Value) == Convert.ToString(Value))); } }
        public List<object> SelectedValues { get { return SelectedItems.Select(i => i.Value).ToList(); } }
        public void UnselectAll() { foreach (var i in Items) i.Selected = false; Value = null; }
        public override bool LoadPostData(string postDataKey, NameValueCollection postCollection)
        {
            var posted = postCollection.GetValues(postDataKey) ?? new string[0];
            TakeKept();   // a bound list keeps its items across post-backs, as the real list box does
            foreach (var i in Items) i.Selected = posted.Contains(Convert.ToString(i.Value));
            return base.LoadPostData(postDataKey, postCollection);
        }
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            writer.AddAttribute(HtmlTextWriterAttribute.Size, "6");
            // This stub shows a check column as a multiple select whose options a click toggles,
            // not as DevExpress's column of check boxes beside the items.
            if (SelectionMode != ListEditSelectionMode.Single) writer.AddAttribute(HtmlTextWriterAttribute.Multiple, "multiple");
            // a check column's item is ticked or cleared by a click, the others keeping theirs
            if (SelectionMode == ListEditSelectionMode.CheckColumn)
                writer.AddAttribute("onmousedown", "var o = event.target; if (o.tagName != 'OPTION') return; event.preventDefault(); o.selected = !o.selected; this.focus(); this.dispatchEvent(new Event('change', { bubbles: true }));");
            base.AddAttributesToRender(writer);
        }
        // the items ticked stay ticked after a post-back
        protected override bool ShowsSelected(ListEditItem i) { return SelectionMode != ListEditSelectionMode.Single && Items.Count > 0 && i.Selected || base.ShowsSelected(i); }
    }

    /// <summary>Radio and check lists: one input per item.</summary>
    public class ASPxCheckListBase : ASPxListEdit
    {
        public ASPxCheckListBase() { }
        protected virtual string InputType { get { return "radio"; } }
        protected override HtmlTextWriterTag TagKey { get { return HtmlTextWriterTag.Span; } }
        protected override void RenderContents(HtmlTextWriter writer)
        {
            foreach (var i in Items)
            {
                writer.AddAttribute(HtmlTextWriterAttribute.Type, InputType);
                writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID);
                writer.AddAttribute(HtmlTextWriterAttribute.Value, Convert.ToString(i.Value));
                if (i.Selected || Convert.ToString(i.Value) == Convert.ToString(Value)) writer.AddAttribute(HtmlTextWriterAttribute.Checked, "checked");
                writer.RenderBeginTag(HtmlTextWriterTag.Input);
                writer.RenderEndTag();
                writer.WriteEncodedText(i.Text ?? "");
            }
        }
    }
    public class ASPxRadioButtonList : ASPxCheckListBase { }
    public class ASPxCheckBoxList : ASPxCheckListBase
    {
        protected override string InputType { get { return "checkbox"; } }
        public SelectedItemCollection SelectedItems { get { return new SelectedItemCollection(Items.Where(i => i.Selected)); } }
        public List<object> SelectedValues { get { return SelectedItems.Select(i => i.Value).ToList(); } }
        public void UnselectAll() { foreach (var i in Items) i.Selected = false; }
        public override bool LoadPostData(string postDataKey, NameValueCollection postCollection)
        {
            var posted = postCollection.GetValues(postDataKey) ?? new string[0];
            bool changed = false;
            TakeKept();
            foreach (var i in Items) { bool s = posted.Contains(Convert.ToString(i.Value)); changed |= s != i.Selected; i.Selected = s; }
            return changed;
        }
    }

    public class ASPxTokenBox : ASPxListEdit
    {
        public TokenCollection Tokens { get; } = new TokenCollection();
        // the value of a token is the value of the item it names (its text), else the token itself
        public override object Value { get { return string.Join(",", Tokens.Select(t => { var i = Items.FindByText(t); return i == null ? t : Convert.ToString(i.Value); })); } set { Tokens.Clear(); if (value != null) Tokens.AddRange(Convert.ToString(value).Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries)); } }
        protected override HtmlTextWriterTag TagKey { get { return HtmlTextWriterTag.Input; } }
        protected override void AddAttributesToRender(HtmlTextWriter writer) { writer.AddAttribute(HtmlTextWriterAttribute.Value, string.Join(",", Tokens)); base.AddAttributesToRender(writer); }
        protected override void RenderContents(HtmlTextWriter writer) { }
        protected override void SetPostedText(string text) { Value = text; }
    }
    public class TokenCollection : List<string> { }

    public partial class ASPxDropDownEdit : ASPxTextBoxBase { public object KeyValue { get; set; } }

    public class ASPxCheckBox : ASPxEdit
    {
        public string Text { get { return ViewState["t"] as string; } set { ViewState["t"] = value; } }   // a caption the page gives it stays across post-backs
        public object ValueChecked { get; set; } = true;
        public object ValueUnchecked { get; set; } = false;
        public object ValueGrayed { get; set; }
        public bool AllowGrayed { get; set; }
        public bool Checked { get { return ViewState["c"] as bool? ?? false; } set { ViewState["c"] = value; } }
        /// <summary>
        /// AllowGrayed and ValueGrayed are only stored in this stub, so CheckState is only ever
        /// Checked or Unchecked, never Indeterminate. DevExpress's check box with AllowGrayed on
        /// has a third, grayed state whose value is ValueGrayed.
        /// </summary>
        public CheckState CheckState { get { return Checked ? CheckState.Checked : CheckState.Unchecked; } set { Checked = value == CheckState.Checked; } }
        public override object Value { get { return Checked ? ValueChecked : ValueUnchecked; } set { Checked = Equals(value, ValueChecked) || Convert.ToString(value) == Convert.ToString(ValueChecked) || Convert.ToString(value) == "1"; } }
        public event EventHandler CheckedChanged;
        protected virtual string InputType { get { return "checkbox"; } }
        protected virtual string InputName { get { return UniqueID; } }
        protected override HtmlTextWriterTag TagKey { get { return HtmlTextWriterTag.Span; } }
        protected override void AddAttributesToRender(HtmlTextWriter writer) { base.AddAttributesToRender(writer); }
        protected override void RenderContents(HtmlTextWriter writer)
        {
            writer.AddAttribute(HtmlTextWriterAttribute.Type, InputType);
            writer.AddAttribute(HtmlTextWriterAttribute.Id, ClientID + "_I");
            writer.AddAttribute(HtmlTextWriterAttribute.Name, InputName);
            writer.AddAttribute(HtmlTextWriterAttribute.Value, UniqueID);
            if (Checked) writer.AddAttribute(HtmlTextWriterAttribute.Checked, "checked");
            if (AutoPostBack && Page != null) writer.AddAttribute(HtmlTextWriterAttribute.Onclick, Page.ClientScript.GetPostBackEventReference(this, ""));
            writer.RenderBeginTag(HtmlTextWriterTag.Input);
            writer.RenderEndTag();
            if (!string.IsNullOrEmpty(Text)) { writer.AddAttribute(HtmlTextWriterAttribute.For, ClientID + "_I"); writer.RenderBeginTag(HtmlTextWriterTag.Label); writer.WriteEncodedText(Text); writer.RenderEndTag(); }
        }
        public override bool LoadPostData(string postDataKey, NameValueCollection postCollection)
        {
            if (ReadOnly || !Enabled) return false;
            var posted = postCollection.GetValues(InputName) ?? new string[0];
            bool now = posted.Contains(UniqueID), changed = now != Checked;
            Checked = now;
            return changed;
        }
        // raised once all posted values are loaded, as the page raises its controls' change events
        public override void RaisePostDataChangedEvent() { base.RaisePostDataChangedEvent(); CheckedChanged?.Invoke(this, EventArgs.Empty); }
    }
    public class ASPxRadioButton : ASPxCheckBox
    {
        public string GroupName { get; set; }
        protected override string InputType { get { return "radio"; } }
        protected override string InputName { get { return string.IsNullOrEmpty(GroupName) ? UniqueID : (NamingContainer == null ? GroupName : NamingContainer.UniqueID + "$" + GroupName); } }
    }

    /// <summary>Static editors: label, hyperlink, images, progress bar.</summary>
    public class ASPxStaticEdit : ASPxEditBase
    {
        public ASPxStaticEdit() { }
        public ASPxStaticEdit(HtmlTextWriterTag tag) : base(tag) { }
    }
    public class ASPxLabel : ASPxStaticEdit
    {
        public string Text { get { return Convert.ToString(Value); } set { Value = value; } }
        /// <summary>
        /// AssociatedControlID is only stored in this stub. The label renders as a span with no for
        /// attribute, whereas DevExpress's label, like ASP.NET's Label, renders a label element
        /// bound to that control.
        /// </summary>
        public string AssociatedControlID { get; set; }
        protected override void RenderContents(HtmlTextWriter writer) { if (EncodeHtml) writer.WriteEncodedText(Text); else writer.Write(Text); }
    }
    public class ASPxHyperLink : ASPxStaticEdit
    {
        public ASPxHyperLink() : base(HtmlTextWriterTag.A) { }
        public string Text { get; set; }
        public string NavigateUrl { get; set; }
        public string Target { get; set; }
        /// <summary>
        /// ImageUrl is only stored in this stub, so the link always shows Text. DevExpress's
        /// hyperlink shows the image when ImageUrl is set.
        /// </summary>
        public string ImageUrl { get; set; }
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            if (!string.IsNullOrEmpty(NavigateUrl)) writer.AddAttribute(HtmlTextWriterAttribute.Href, ResolveClientUrl(NavigateUrl));
            if (!string.IsNullOrEmpty(Target)) writer.AddAttribute(HtmlTextWriterAttribute.Target, Target);
            base.AddAttributesToRender(writer);
        }
        protected override void RenderContents(HtmlTextWriter writer) { writer.WriteEncodedText(Text ?? ""); }
    }
    public class ASPxImageBase : ASPxStaticEdit
    {
        public ASPxImageBase() : base(HtmlTextWriterTag.Img) { }
        public string ImageUrl { get; set; }
        public string AlternateText { get; set; }
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            writer.AddAttribute(HtmlTextWriterAttribute.Src, ImageSource());
            writer.AddAttribute(HtmlTextWriterAttribute.Alt, AlternateText ?? "");
            base.AddAttributesToRender(writer);
        }
        protected virtual string ImageSource() { return string.IsNullOrEmpty(ImageUrl) ? "" : ResolveClientUrl(ImageUrl); }
    }
    public class ASPxImage : ASPxImageBase { }
    public class ASPxBinaryImage : ASPxImageBase
    {
        public byte[] ContentBytes { get { return Value as byte[]; } set { Value = value; } }
        protected override string ImageSource() { return ContentBytes == null ? base.ImageSource() : "data:image/png;base64," + Convert.ToBase64String(ContentBytes); }
    }
    public class ASPxProgressBar : ASPxStaticEdit
    {
        public decimal Position { get; set; }
        public decimal Minimum { get; set; }
        public decimal Maximum { get; set; } = 100;
        /// <summary>
        /// This stub draws no bar and writes Position with a percent sign. Minimum and Maximum take
        /// no part, so a Position of 30 with a Maximum of 60 shows 30%. DevExpress's progress bar
        /// draws the bar and, in its default percentage display, relates the position to that
        /// range.
        /// </summary>
        protected override void RenderContents(HtmlTextWriter writer) { writer.Write(Position.ToString("0", CultureInfo.InvariantCulture) + "%"); }
    }

    /// <summary>A button: a submit input that raises Click on the server (or only its client click when AutoPostBack is off).</summary>
    public class ASPxButton : ASPxWebControl, IPostBackEventHandler, IButtonControl
    {
        public ASPxButton() : base(HtmlTextWriterTag.Input) { }
        // kept across post-backs (view state), as DevExpress keeps a caption the code set
        public string Text { get { return (string)ViewState["Text"]; } set { ViewState["Text"] = value; } }
        public bool AutoPostBack { get; set; } = true;
        public bool Checked { get; set; }
        public string GroupName { get; set; }
        public string ImageUrl { get; set; }
        public bool CausesValidation { get; set; } = true;
        public string ValidationGroup { get; set; }
        public string CommandName { get; set; }
        public string CommandArgument { get; set; }
        public string PostBackUrl { get; set; }
        public bool UseSubmitBehavior { get; set; } = true;
        public event EventHandler Click;
        public event CommandEventHandler Command;
        public void RaisePostBackEvent(string eventArgument)
        {
            if (CausesValidation && Page != null) Page.Validate(ValidationGroup);
            Click?.Invoke(this, EventArgs.Empty);
            Command?.Invoke(this, new CommandEventArgs(CommandName, CommandArgument));
        }
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            writer.AddAttribute(HtmlTextWriterAttribute.Type, AutoPostBack && UseSubmitBehavior ? "submit" : "button");
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID);
            writer.AddAttribute(HtmlTextWriterAttribute.Value, Text ?? "");
            // a button with only an image shows it at an icon's size (its ToolTip names it)
            if (string.IsNullOrEmpty(Text) && !string.IsNullOrEmpty(ImageUrl))
            {
                writer.AddStyleAttribute(HtmlTextWriterStyle.Width, "22px"); writer.AddStyleAttribute(HtmlTextWriterStyle.Height, "22px");
                writer.AddStyleAttribute("background", "url('" + ResolveClientUrl(ImageUrl) + "') center no-repeat");
            }
            string click = ClientSideEvents.Click;
            string onclick = string.IsNullOrEmpty(click) ? "" : "(" + click + ")(window['" + (ClientInstanceName ?? ClientID) + "'] || this, {processOnServer: " + (AutoPostBack ? "true" : "false") + "});";
            // a button that posts and causes validation runs the page's client validation of its group first, as WebForms' Button does
            if (AutoPostBack && CausesValidation && Page != null && Page.GetValidators(ValidationGroup).Count > 0)
                onclick += Page.ClientScript.GetPostBackEventReference(new PostBackOptions(this) { PerformValidation = true, ValidationGroup = ValidationGroup, ClientSubmit = false }, false);
            if (onclick != "") writer.AddAttribute(HtmlTextWriterAttribute.Onclick, onclick);
            base.AddAttributesToRender(writer);
        }
        protected override void OnPreRender(EventArgs e) { base.OnPreRender(e); if (Page != null) Page.RegisterRequiresRaiseEvent(this); }
        public BackgroundImage BackgroundImage { get; } = new BackgroundImage();
        // A button of a group (GroupName) keeps its checked state in a hidden input, set by the page's client script and
        // read back on a post-back before the page loads.
        protected override void OnInit(EventArgs e)
        {
            base.OnInit(e);
            string posted = string.IsNullOrEmpty(GroupName) || Page == null || !Page.IsPostBack ? null : Page.Request.Form[UniqueID + "$Checked"];
            if (posted != null) Checked = posted == "1";
        }
        protected override void Render(HtmlTextWriter writer)
        {
            base.Render(writer);
            if (string.IsNullOrEmpty(GroupName)) return;
            writer.AddAttribute(HtmlTextWriterAttribute.Type, "hidden");
            writer.AddAttribute(HtmlTextWriterAttribute.Id, ClientID + "_Checked");
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID + "$Checked");
            writer.AddAttribute(HtmlTextWriterAttribute.Value, Checked ? "1" : "0");
            writer.RenderBeginTag(HtmlTextWriterTag.Input);
            writer.RenderEndTag();
        }
    }

    /// <summary>File upload: an input of type file; FileUploadComplete is raised for each posted file.</summary>
    public class ASPxUploadControl : ASPxWebControl, IPostBackDataHandler
    {
        public ASPxUploadControl() : base(HtmlTextWriterTag.Input) { }
        public ValidationSettings ValidationSettings { get; } = new ValidationSettings();
        /// <summary>
        /// ShowUploadButton is only stored in this stub: no upload button renders, and a chosen
        /// file goes up with the form's next post-back. DevExpress's upload control with this set
        /// shows its own button, which uploads the file by itself.
        /// </summary>
        public bool ShowUploadButton { get; set; }
        public List<UploadedFile> UploadedFiles { get; } = new List<UploadedFile>();
        public UploadedFile UploadedFile { get { return UploadedFiles.FirstOrDefault(); } }
        public bool HasFile { get { return UploadedFiles.Any(f => f.IsValid); } }
        public event EventHandler<FileUploadCompleteEventArgs> FileUploadComplete;
        // the validation settings a page sets on its first load hold for its post-backs, as the control's state
        protected override object SaveViewState()
        {
            var v = ValidationSettings;
            ViewState["validation"] = new object[] { v.AllowedFileExtensions, v.MaxFileSize, v.MaxFileSizeErrorText, v.NotAllowedFileExtensionErrorText };
            return base.SaveViewState();
        }
        protected override void LoadViewState(object savedState)
        {
            base.LoadViewState(savedState);
            var s = ViewState["validation"] as object[];
            if (s == null) return;
            ValidationSettings.AllowedFileExtensions = (string[])s[0]; ValidationSettings.MaxFileSize = (long)s[1];
            ValidationSettings.MaxFileSizeErrorText = (string)s[2]; ValidationSettings.NotAllowedFileExtensionErrorText = (string)s[3];
        }
        protected override void OnPreRender(EventArgs e)
        {
            base.OnPreRender(e);
            if (Page != null) { Page.RegisterRequiresPostBack(this); if (Page.Form != null) Page.Form.Enctype = "multipart/form-data"; }
        }
        public bool LoadPostData(string postDataKey, NameValueCollection postCollection)
        {
            UploadedFiles.Clear();
            var files = HttpContext.Current.Request.Files;
            for (int i = 0; i < files.Count; i++)
                if (files.AllKeys[i] == UniqueID && !string.IsNullOrEmpty(files[i].FileName)) UploadedFiles.Add(new UploadedFile(files[i]));   // a browser posts an empty part for a file input left empty
            return UploadedFiles.Count > 0;
        }
        public void RaisePostDataChangedEvent()
        {
            // each file's result goes to the client's FileUploadComplete (e.isValid, e.callbackData, e.errorText) once the page is back
            var done = new List<object>();
            // a file the validation settings refuse (extension, size) is not handed on: its error text goes back instead
            foreach (var f in UploadedFiles)
            {
                var a = new FileUploadCompleteEventArgs(f);
                string ext = System.IO.Path.GetExtension(f.FileName);
                if (ValidationSettings.AllowedFileExtensions.Length > 0 && !ValidationSettings.AllowedFileExtensions.Any(x => string.Equals(x.Trim(), ext, StringComparison.OrdinalIgnoreCase))) { a.IsValid = false; a.ErrorText = ValidationSettings.NotAllowedFileExtensionErrorText; }
                else if (ValidationSettings.MaxFileSize > 0 && f.ContentLength > ValidationSettings.MaxFileSize) { a.IsValid = false; a.ErrorText = ValidationSettings.MaxFileSizeErrorText; }
                if (a.IsValid) FileUploadComplete?.Invoke(this, a);
                done.Add(new Dictionary<string, object> { { "isValid", a.IsValid }, { "callbackData", a.CallbackData ?? "" }, { "errorText", a.ErrorText ?? "" } });
            }
            JSProperties["uploaded"] = done;
        }
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            writer.AddAttribute(HtmlTextWriterAttribute.Type, "file");
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID);
            base.AddAttributesToRender(writer);
        }
    }
}
