// Stand-in for DevExpress's WinForms library: repository items (editor settings shared by editors and grid columns).
using System;
using System.Collections;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Mask;
using ItemCheckEventArgs = DevExpress.XtraEditors.Controls.ItemCheckEventArgs;
using ItemCheckEventHandler = DevExpress.XtraEditors.Controls.ItemCheckEventHandler;

namespace DevExpress.XtraEditors.Repository
{
    public class RepositoryItem : Component
    {
        int lockEvents;
        public RepositoryItem() { }
        public string Name { get; set; } = "";
        public object Tag { get; set; }
        public BaseEdit OwnerEdit { get; internal set; }
        public virtual string EditorTypeName => GetType().Name.Replace("RepositoryItem", "");
        internal void Loaded() => OnLoaded();
        protected virtual void OnLoaded() { }
        public DevExpress.XtraEditors.Drawing.BaseEditPainter Painter => DevExpress.XtraEditors.Registrator.EditorRegistrationInfo.Default.Editors[EditorTypeName]?.Painter ?? CreatePainter();
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public AppearanceObject AppearanceDisabled { get; } = new AppearanceObject();
        public AppearanceObject AppearanceReadOnly { get; } = new AppearanceObject();
        public AppearanceObject AppearanceFocused { get; } = new AppearanceObject();
        public DevExpress.LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new DevExpress.LookAndFeel.UserLookAndFeel();
        bool readOnly;
        public bool ReadOnly { get => readOnly; set { readOnly = value; OwnerEdit?.OnPropertiesChanged(); } }
        public bool AutoHeight { get; set; } = true;
        public bool AllowFocused { get; set; } = true;
        public DefaultBoolean AllowHtmlDraw { get; set; }
        public BorderStyles BorderStyle { get; set; }
        public FormatInfo DisplayFormat { get; } = new FormatInfo();
        public FormatInfo EditFormat { get; } = new FormatInfo();
        public string NullText { get; set; } = "";
        public ExportMode ExportMode { get; set; }
        public bool IsLockEvents => lockEvents > 0;
        public void LockEvents() => lockEvents++;
        public void UnLockEvents() { if (lockEvents > 0) lockEvents--; }
        public virtual void BeginUpdate() { }
        public virtual void EndUpdate() { OwnerEdit?.OnPropertiesChanged(); }
        public virtual void BeginInit() { }
        public virtual void EndInit() { if (OwnerEdit == null) OnLoaded(); }
        public virtual void Assign(RepositoryItem item) { }
        public virtual BaseEdit CreateEditor() => new TextEdit();
        public virtual DevExpress.XtraEditors.ViewInfo.BaseEditViewInfo CreateViewInfo() => new DevExpress.XtraEditors.ViewInfo.BaseEditViewInfo(this);
        public virtual DevExpress.XtraEditors.Drawing.BaseEditPainter CreatePainter() => new DevExpress.XtraEditors.Drawing.BaseEditPainter();
        public virtual string GetDisplayText(object editValue)
        {
            var e = new CustomDisplayTextEventArgs(editValue, GetDisplayTextCore(editValue));
            if (!IsLockEvents) CustomDisplayText?.Invoke(OwnerEdit ?? (object)this, e);
            return e.DisplayText;
        }
        public string GetDisplayText(FormatInfo format, object editValue) => GetDisplayText(editValue);
        protected virtual string GetDisplayTextCore(object editValue) => editValue == null || editValue is DBNull ? NullText : DisplayFormat.GetDisplayText(editValue);

        public event EventHandler EditValueChanged;
        public event ChangingEventHandler EditValueChanging;
        public event CustomDisplayTextEventHandler CustomDisplayText;
        public event ConvertEditValueEventHandler ParseEditValue;
        public event ConvertEditValueEventHandler FormatEditValue;
        public event EventHandler Enter;
        public event EventHandler Leave;
        public event EventHandler Click;
        public event EventHandler DoubleClick;
        public event KeyEventHandler KeyDown;
        public event KeyEventHandler KeyUp;
        public event KeyPressEventHandler KeyPress;
        public event MouseEventHandler MouseUp;
        public event MouseEventHandler MouseDown;
        public event CancelEventHandler Validating;
        public event EventHandler Modified;
        internal void RaiseEditValueChanged(object s) { if (!IsLockEvents) EditValueChanged?.Invoke(s, EventArgs.Empty); }
        internal void RaiseEditValueChanging(object s, ChangingEventArgs e) { if (!IsLockEvents) EditValueChanging?.Invoke(s, e); }
        internal void RaiseEnter(object s) => Enter?.Invoke(s, EventArgs.Empty);
        internal void RaiseLeave(object s) => Leave?.Invoke(s, EventArgs.Empty);
        internal void RaiseClick(object s) => Click?.Invoke(s, EventArgs.Empty);
        internal void RaiseDoubleClick(object s) => DoubleClick?.Invoke(s, EventArgs.Empty);
        internal void RaiseKeyDown(object s, KeyEventArgs e) => KeyDown?.Invoke(s, e);
        internal void RaiseKeyUp(object s, KeyEventArgs e) => KeyUp?.Invoke(s, e);
        internal void RaiseKeyPress(object s, KeyPressEventArgs e) => KeyPress?.Invoke(s, e);
        internal void RaiseMouseUp(object s, MouseEventArgs e) => MouseUp?.Invoke(s, e);
        internal void RaiseMouseDown(object s, MouseEventArgs e) => MouseDown?.Invoke(s, e);
        internal void RaiseValidating(object s, CancelEventArgs e) => Validating?.Invoke(s, e);
        internal void RaiseModified(object s) => Modified?.Invoke(s, EventArgs.Empty);
        internal object RaiseParse(object s, object v) { if (ParseEditValue == null) return v; var e = new ConvertEditValueEventArgs(v); ParseEditValue(s, e); return e.Value; }
    }
    public enum ExportMode { Default, Value, DisplayText }

    public class RepositoryItemCollection : Collection<RepositoryItem>
    {
        public void AddRange(RepositoryItem[] items) { foreach (var i in items) Add(i); }
        public RepositoryItem Add(string editorName) { var i = new RepositoryItemTextEdit(); Add(i); return i; }
        public RepositoryItem this[string name] { get { foreach (var i in this) if (i.Name == name) return i; return null; } }
    }

    public class PersistentRepository : Component
    {
        public PersistentRepository() { }
        public PersistentRepository(IContainer container) : this() { container?.Add(this); }
        public RepositoryItemCollection Items { get; } = new RepositoryItemCollection();
    }

    public class RepositoryItemTextEdit : RepositoryItem
    {
        public MaskProperties Mask { get; } = new MaskProperties();
        public MaskSettings MaskSettings { get; } = new MaskSettings();
        int maxLength; char passwordChar;
        public int MaxLength { get => maxLength; set { maxLength = value; OwnerEdit?.OnPropertiesChanged(); } }
        public char PasswordChar { get => passwordChar; set { passwordChar = value; OwnerEdit?.OnPropertiesChanged(); } }
        public bool UseSystemPasswordChar { get; set; }
        public CharacterCasing CharacterCasing { get; set; }
        public string NullValuePrompt { get; set; } = "";
        public bool NullValuePromptShowForEmptyValue { get; set; }
        public bool ValidateOnEnterKey { get; set; }
        public bool HideSelection { get; set; } = true;
        public ContextMenuStrip ContextMenuStrip { get; set; }
        public ContextMenu ContextMenu { get; set; }
        public HorzAlignment TextAlignment { get; set; }
        public DefaultBoolean AllowNullInput { get; set; }
        public string EditMask { get => Mask.EditMask; set => Mask.EditMask = value; }
        public override BaseEdit CreateEditor() => new TextEdit();
        protected override string GetDisplayTextCore(object v) => v == null || v is DBNull ? NullText : DisplayFormat.GetDisplayText(v);
    }

    public class RepositoryItemButtonEdit : RepositoryItemTextEdit
    {
        TextEditStyles style;
        public RepositoryItemButtonEdit() { Buttons.Changed += (s, e) => OwnerEdit?.OnPropertiesChanged(); }
        public EditorButtonCollection Buttons { get; } = new EditorButtonCollection();
        public TextEditStyles TextEditStyle { get => style; set { style = value; OwnerEdit?.OnPropertiesChanged(); } }
        public BorderStyles ButtonsStyle { get; set; }
        public event ButtonPressedEventHandler ButtonClick;
        public event ButtonPressedEventHandler ButtonPressed;
        internal void RaiseButtonClick(object s, ButtonPressedEventArgs e) => ButtonClick?.Invoke(s, e);
        internal void RaiseButtonPressed(object s, ButtonPressedEventArgs e) => ButtonPressed?.Invoke(s, e);
        public override BaseEdit CreateEditor() => new ButtonEdit();
    }

    public class RepositoryItemPopupBase : RepositoryItemButtonEdit
    {
        public RepositoryItemPopupBase() { Buttons.Add(new EditorButton(ButtonPredefines.Combo)); }
        public bool PopupSizeable { get; set; } = true;
        public bool ShowPopupShadow { get; set; } = true;
        public bool ShowPopupCloseButton { get; set; } = true;
        public KeyShortcut CloseUpKey { get; set; }
        public Size PopupFormSize { get; set; }
        public Size PopupFormMinSize { get; set; }
        public ShowDropDown ShowDropDown { get; set; } = ShowDropDown.SingleClick;
        public PopupBorderStyles PopupBorderStyle { get; set; }
        public bool ImmediatePopup { get; set; }
        public PopupWidthMode PopupWidthMode { get; set; }
        public event CancelEventHandler QueryPopUp;
        public event EventHandler Popup;
        public event CloseUpEventHandler CloseUp;
        public event ClosedEventHandler Closed;
        public event CancelEventHandler QueryCloseUp;
        internal bool RaiseQueryPopUp(object s) { var e = new CancelEventArgs(); QueryPopUp?.Invoke(s, e); return !e.Cancel; }
        internal void RaisePopup(object s) => Popup?.Invoke(s, EventArgs.Empty);
        internal void RaiseCloseUp(object s, CloseUpEventArgs e) => CloseUp?.Invoke(s, e);
        internal void RaiseClosed(object s, ClosedEventArgs e) => Closed?.Invoke(s, e);
        internal bool RaiseQueryCloseUp(object s) { var e = new CancelEventArgs(); QueryCloseUp?.Invoke(s, e); return !e.Cancel; }
    }

    public class RepositoryItemComboBox : RepositoryItemPopupBase
    {
        public RepositoryItemComboBox() { Items.Changed += (s, e) => OwnerEdit?.OnPropertiesChanged(); }
        public ComboBoxItemCollection Items { get; } = new ComboBoxItemCollection();
        public int DropDownRows { get; set; } = 7;
        public bool Sorted { get; set; }
        public bool CaseSensitiveSearch { get; set; }
        public bool AutoComplete { get; set; } = true;
        public bool HotTrackItems { get; set; } = true;
        public bool CycleOnDblClick { get; set; } = true;
        public bool UseCtrlScroll { get; set; }
        public DefaultBoolean AllowDropDownWhenReadOnly { get; set; }
        public event EventHandler SelectedIndexChanged;
        public event EventHandler SelectedValueChanged;
        internal void RaiseSelectedIndexChanged(object s) { if (!IsLockEvents) { SelectedIndexChanged?.Invoke(s, EventArgs.Empty); SelectedValueChanged?.Invoke(s, EventArgs.Empty); } }
        public override BaseEdit CreateEditor() => new ComboBoxEdit();
    }

    public class RepositoryItemMRUEdit : RepositoryItemComboBox
    {
        public bool AllowRemoveMRUItems { get; set; } = true;
        public int MaxItemCount { get; set; } = 10;
        public override BaseEdit CreateEditor() => new MRUEdit();
    }

    public class RepositoryItemImageComboBox : RepositoryItemComboBox
    {
        public RepositoryItemImageComboBox() { Items.Changed += (s, e) => OwnerEdit?.OnPropertiesChanged(); }
        public new ImageComboBoxItemCollection Items { get; } = new ImageComboBoxItemCollection();
        public object SmallImages { get; set; }
        public object LargeImages { get; set; }
        public HorzAlignment GlyphAlignment { get; set; }
        public override BaseEdit CreateEditor() => new ImageComboBoxEdit();
        protected override string GetDisplayTextCore(object v) => Items.GetItem(v)?.Description ?? base.GetDisplayTextCore(v);
    }

    public class RepositoryItemLookUpEditBase : RepositoryItemPopupBase
    {
        object dataSource; string displayMember = "", valueMember = "";
        public object DataSource { get => dataSource; set { dataSource = value; OwnerEdit?.OnPropertiesChanged(); } }
        public string DisplayMember { get => displayMember; set { displayMember = value ?? ""; OwnerEdit?.OnPropertiesChanged(); } }
        public string ValueMember { get => valueMember; set { valueMember = value ?? ""; OwnerEdit?.OnPropertiesChanged(); } }
        public int PopupWidth { get; set; }
        public BestFitMode BestFitMode { get; set; }
        public SearchMode SearchMode { get; set; }
        public bool AcceptEditorTextAsNewValue { get; set; }
        public PopupFilterMode PopupFilterMode { get; set; }
        public event ProcessNewValueEventHandler ProcessNewValue;
        internal bool RaiseProcessNewValue(object s, ProcessNewValueEventArgs e) { ProcessNewValue?.Invoke(s, e); return e.Handled; }
        internal IList List => ListHelper.GetList(dataSource);
        protected DevExpress.Data.DataController GetController() => new DevExpress.Data.DataController(List);
        public int GetIndexByKeyValue(object key)
        {
            var l = List; if (l == null) return -1;
            for (int i = 0; i < l.Count; i++) if (ListHelper.Same(ListHelper.Value(l[i], ValueMember), key)) return i;
            return -1;
        }
        public object GetDataSourceRowByKeyValue(object key) { var i = GetIndexByKeyValue(key); return i < 0 ? null : List[i]; }
        public object GetDataSourceRowByDisplayValue(object display)
        {
            var l = List; if (l == null) return null;
            foreach (var r in l) if (ListHelper.Same(ListHelper.Value(r, DisplayMember), display)) return r;
            return null;
        }
        public object GetDisplayValueByKeyValue(object key) { var r = GetDataSourceRowByKeyValue(key); return r == null ? null : ListHelper.Value(r, DisplayMember); }
        public object GetKeyValueByDisplayValue(object display) { var r = GetDataSourceRowByDisplayValue(display); return r == null ? null : ListHelper.Value(r, ValueMember); }
        public object GetDataSourceValue(string fieldName, int index) { var l = List; return l == null || index < 0 || index >= l.Count ? null : ListHelper.Value(l[index], fieldName); }
        public object GetDataSourceRowByIndex(int index) { var l = List; return l == null || index < 0 || index >= l.Count ? null : l[index]; }
        protected override string GetDisplayTextCore(object v)
        {
            if (v == null || v is DBNull) return NullText;
            var d = GetDisplayValueByKeyValue(v);
            return d == null ? (List == null ? Convert.ToString(v) : NullText) : DisplayFormat.GetDisplayText(d);
        }
    }

    public class RepositoryItemLookUpEdit : RepositoryItemLookUpEditBase
    {
        public LookUpColumnInfoCollection Columns { get; } = new LookUpColumnInfoCollection();
        public bool ShowHeader { get; set; } = true;
        public bool ShowFooter { get; set; } = true;
        public bool ShowLines { get; set; } = true;
        public int DropDownRows { get; set; } = 7;
        public int SortColumnIndex { get; set; }
        public int AutoSearchColumnIndex { get; set; }
        public bool HotTrackItems { get; set; } = true;
        public bool CaseSensitiveSearch { get; set; }
        public bool ThrowExceptionOnInvalidLookUpEditValueType { get; set; }
        public event EventHandler ListChanged;
        public void PopulateColumns()
        {
            Columns.Clear();
            var l = List; if (l == null) return;
            foreach (PropertyDescriptor p in ListHelper.Properties(DataSource, l)) Columns.Add(new LookUpColumnInfo(p.Name));
            ListChanged?.Invoke(this, EventArgs.Empty);
        }
        public void ForceInitialize() { }
        public override BaseEdit CreateEditor() => new LookUpEdit();
    }

    public class RepositoryItemDateEdit : RepositoryItemPopupBase
    {
        public RepositoryItemDateEdit() { CalendarTimeProperties.Buttons.Clear(); }
        public DateTime MinValue { get; set; } = DateTime.MinValue;
        public DateTime MaxValue { get; set; } = DateTime.MaxValue;
        public RepositoryItemTimeEdit CalendarTimeProperties { get; } = new RepositoryItemTimeEdit();
        public DefaultBoolean CalendarTimeEditing { get; set; }
        public DefaultBoolean VistaDisplayMode { get; set; }
        public bool ShowClear { get; set; } = true;
        public bool ShowToday { get; set; } = true;
        public DevExpress.XtraEditors.Repository.CalendarView CalendarView { get; set; }
        public override BaseEdit CreateEditor() => new DateEdit();
        protected override string GetDisplayTextCore(object v) => v is DateTime d ? (DisplayFormat.FormatString.Length > 0 ? DisplayFormat.GetDisplayText(d) : d.ToShortDateString()) : base.GetDisplayTextCore(v);
    }
    public enum CalendarView { Default, Classic, Vista, TouchUI, Fluent }

    public class RepositoryItemBaseSpinEdit : RepositoryItemButtonEdit
    {
        public RepositoryItemBaseSpinEdit() { Buttons.Add(new EditorButton(ButtonPredefines.SpinUp)); Buttons.Add(new EditorButton(ButtonPredefines.SpinDown)); }
    }

    public class RepositoryItemTimeEdit : RepositoryItemBaseSpinEdit
    {
        public TimeEditStyle TimeEditStyle { get; set; }
        public override BaseEdit CreateEditor() => new TimeEdit();
    }
    public enum TimeEditStyle { SpinButtons, TouchUI }

    public class RepositoryItemSpinEdit : RepositoryItemBaseSpinEdit
    {
        public decimal MinValue { get; set; }
        public decimal MaxValue { get; set; }
        public bool IsFloatValue { get; set; } = true;
        public decimal Increment { get; set; } = 1;
        public SpinStyles SpinStyle { get; set; }
        public override BaseEdit CreateEditor() => new SpinEdit();
    }
    public enum SpinStyles { Vertical, Horizontal }

    public class RepositoryItemMemoEdit : RepositoryItemTextEdit
    {
        public ScrollBars ScrollBars { get; set; } = ScrollBars.Vertical;
        public bool WordWrap { get; set; } = true;
        public bool AcceptsReturn { get; set; } = true;
        public bool AcceptsTab { get; set; }
        public int LinesCount { get; set; }
        public override BaseEdit CreateEditor() => new MemoEdit();
    }
    public class RepositoryItemMemoExEdit : RepositoryItemPopupBase
    {
        public ScrollBars ScrollBars { get; set; } = ScrollBars.Vertical;
        public bool WordWrap { get; set; } = true;
        public bool ShowIcon { get; set; } = true;
    }

    public class RepositoryItemCheckEdit : RepositoryItem
    {
        string caption = "";
        public string Caption { get => caption; set { caption = value; OwnerEdit?.OnPropertiesChanged(); } }
        public object ValueChecked { get; set; } = true;
        public object ValueUnchecked { get; set; } = false;
        public object ValueGrayed { get; set; }
        public bool AllowGrayed { get; set; }
        public CheckStyles CheckStyle { get; set; }
        public StyleIndeterminate NullStyle { get; set; }
        public HorzAlignment GlyphAlignment { get; set; }
        public VertAlignment GlyphVAlignment { get; set; }
        public Image PictureChecked { get; set; }
        public Image PictureUnchecked { get; set; }
        public Image PictureGrayed { get; set; }
        public CheckEditImageOptions ImageOptions { get; } = new CheckEditImageOptions();
        public object Images { get; set; }
        public int ImageIndexChecked { get; set; } = -1;
        public int ImageIndexUnchecked { get; set; } = -1;
        public int ImageIndexGrayed { get; set; } = -1;
        public override DevExpress.XtraEditors.ViewInfo.BaseEditViewInfo CreateViewInfo() => new DevExpress.XtraEditors.ViewInfo.CheckEditViewInfo(this);
        public override DevExpress.XtraEditors.Drawing.BaseEditPainter CreatePainter() => new DevExpress.XtraEditors.Drawing.CheckEditPainter();
        public bool FullFocusRect { get; set; }
        public int RadioGroupIndex { get; set; } = -1;
        public event EventHandler CheckedChanged;
        public event EventHandler CheckStateChanged;
        public event QueryCheckStateByValueEventHandler QueryCheckStateByValue;
        internal void RaiseCheckedChanged(object s) { if (!IsLockEvents) { CheckedChanged?.Invoke(s, EventArgs.Empty); CheckStateChanged?.Invoke(s, EventArgs.Empty); } }
        public override BaseEdit CreateEditor() => new CheckEdit();
        internal CheckState StateOf(object v)
        {
            if (QueryCheckStateByValue != null) { var e = new QueryCheckStateByValueEventArgs(v); QueryCheckStateByValue(OwnerEdit, e); if (e.Handled) return e.CheckState; }
            if (ListHelper.Same(v, ValueChecked) || (v is bool b && b)) return CheckState.Checked;
            if (ListHelper.Same(v, ValueUnchecked) || v is bool) return CheckState.Unchecked;
            return AllowGrayed ? CheckState.Indeterminate : CheckState.Unchecked;
        }
        protected override string GetDisplayTextCore(object v) => StateOf(v) == CheckState.Checked ? "Checked" : "Unchecked";
    }
    public class CheckEditImageOptions { public Image ImageChecked { get; set; } public Image ImageUnchecked { get; set; } public Image ImageGrayed { get; set; } }
    public class QueryCheckStateByValueEventArgs : EventArgs
    {
        public QueryCheckStateByValueEventArgs(object value) { Value = value; }
        public object Value { get; }
        public CheckState CheckState { get; set; }
        public bool Handled { get; set; }
    }
    public delegate void QueryCheckStateByValueEventHandler(object sender, QueryCheckStateByValueEventArgs e);

    public class RepositoryItemRadioGroup : RepositoryItem
    {
        public RepositoryItemRadioGroup() { Items.Changed += (s, e) => OwnerEdit?.OnPropertiesChanged(); }
        public RadioGroupItemCollection Items { get; } = new RadioGroupItemCollection();
        int columns;
        public int Columns { get => columns; set { columns = value; OwnerEdit?.OnPropertiesChanged(); } }
        public bool EnableFocusRect { get; set; }
        public ItemHorzAlignment ItemHorzAlignment { get; set; }
        public RadioGroupItemsLayout ItemsLayout { get; set; }
        public GlyphAlignment GlyphAlignment { get; set; }
        public event EventHandler SelectedIndexChanged;
        internal void RaiseSelectedIndexChanged(object s) { if (!IsLockEvents) SelectedIndexChanged?.Invoke(s, EventArgs.Empty); }
        public override BaseEdit CreateEditor() => new RadioGroup();
        protected override string GetDisplayTextCore(object v) { var i = Items.GetItemIndexByValue(v); return i < 0 ? "" : Items[i].Description; }
    }
    public enum ItemHorzAlignment { Default, Near, Center, Far }
    public enum RadioGroupItemsLayout { Default, Column, Flow }
    public enum GlyphAlignment { Default, Near, Center, Far }

    public class RepositoryItemPictureEdit : RepositoryItem
    {
        public PictureSizeMode SizeMode { get; set; }
        public bool ShowMenu { get; set; } = true;
        public CameraMenuItemVisibility ShowCameraMenuItem { get; set; }
        public bool ShowZoomSubMenu { get; set; }
        public float ZoomAccelerationFactor { get; set; } = 1;
        public ContentAlignment PictureAlignment { get; set; } = ContentAlignment.MiddleCenter;
        public PictureStoreMode PictureStoreMode { get; set; }
        public bool ShowScrollBars { get; set; }
        public bool AllowScrollViaMouseDrag { get; set; }
        public int ZoomPercent { get; set; } = 100;
        public DefaultBoolean AllowZoom { get; set; }
        public Padding Padding { get; set; }
        public ContextMenuStrip ContextMenuStrip { get; set; }
        public override BaseEdit CreateEditor() => new PictureEdit();
        protected override string GetDisplayTextCore(object v) => "";
    }
    public enum PictureStoreMode { Default, Image, ByteArray }

    public class RepositoryItemHyperLinkEdit : RepositoryItemButtonEdit
    {
        public string Caption { get; set; } = "";
        public KeyShortcut StartKey { get; set; }
        public bool SingleClick { get; set; }
        public Color LinkColor { get; set; } = Color.Blue;
        public Image Image { get; set; }
        public event OpenLinkEventHandler OpenLink;
        internal bool RaiseOpenLink(object s, OpenLinkEventArgs e) { OpenLink?.Invoke(s, e); return e.Handled; }
        public override BaseEdit CreateEditor() => new HyperLinkEdit();
        protected override string GetDisplayTextCore(object v) => Caption.Length > 0 ? Caption : base.GetDisplayTextCore(v);
    }

    public class RepositoryItemPopupContainerEdit : RepositoryItemPopupBase
    {
        public PopupContainerControl PopupControl { get; set; }
        public bool CloseOnOuterMouseClick { get; set; } = true;
        public event QueryResultValueEventHandler QueryResultValue;
        public event QueryDisplayTextEventHandler QueryDisplayText;
        internal object RaiseQueryResultValue(object s, object v) { if (QueryResultValue == null) return v; var e = new QueryResultValueEventArgs { Value = v }; QueryResultValue(s, e); return e.Value; }
        internal string RaiseQueryDisplayText(object s, object v, string t) { if (QueryDisplayText == null) return t; var e = new QueryDisplayTextEventArgs(v, t); QueryDisplayText(s, e); return e.DisplayText; }
        public override BaseEdit CreateEditor() => new PopupContainerEdit();
    }
    public class RepositoryItemCheckedComboBoxEdit : RepositoryItemPopupContainerEdit
    {
        object dataSource; string displayMember = "", valueMember = "";
        public RepositoryItemCheckedComboBoxEdit() { Items.Changed += (s, e) => OwnerEdit?.OnPropertiesChanged(); }
        public CheckedListBoxItemCollection Items { get; } = new CheckedListBoxItemCollection();
        public char SeparatorChar { get; set; } = ',';
        public string SelectAllItemCaption { get; set; } = "(Select All)";
        public bool SelectAllItemVisible { get; set; } = true;
        public int DropDownRows { get; set; } = 7;
        public bool AllowMultiSelect { get; set; }
        public object DataSource { get => dataSource; set { dataSource = value; LoadItems(); } }
        public string DisplayMember { get => displayMember; set { displayMember = value ?? ""; LoadItems(); } }
        public string ValueMember { get => valueMember; set { valueMember = value ?? ""; LoadItems(); } }
        void LoadItems()
        {
            var l = ListHelper.GetList(dataSource); if (l == null) return;
            Items.Clear();
            foreach (var r in l) Items.Add(new CheckedListBoxItem(ListHelper.Value(r, ValueMember), Convert.ToString(ListHelper.Value(r, DisplayMember))));
        }
        public event ItemCheckEventHandler ItemCheck;
        internal void RaiseItemCheck(object s, ItemCheckEventArgs e) => ItemCheck?.Invoke(s, e);
        public override BaseEdit CreateEditor() => new CheckedComboBoxEdit();
        public string GetCheckedItems() { var l = new System.Collections.Generic.List<string>(); foreach (var i in Items) if (i.CheckState == CheckState.Checked) l.Add(Convert.ToString(i.Value)); return string.Join(SeparatorChar + " ", l); }
        protected override string GetDisplayTextCore(object v)
        {
            var l = new System.Collections.Generic.List<string>();
            foreach (var i in Items) if (i.CheckState == CheckState.Checked) l.Add(i.ToString());
            return l.Count == 0 ? NullText : string.Join(SeparatorChar + " ", l);
        }
    }

    public class RepositoryItemColorEdit : RepositoryItemPopupBase
    {
        public bool ShowWebColors { get; set; } = true;
        public bool ShowSystemColors { get; set; } = true;
        public bool ShowCustomColors { get; set; } = true;
        public bool ShowWebSafeColors { get; set; }
        public bool StoreColorAsInteger { get; set; }
        public ColorDialogOptions ColorDialogOptions { get; } = new ColorDialogOptions();
        public override BaseEdit CreateEditor() => new ColorEdit();
        protected override string GetDisplayTextCore(object v) => v is Color c ? c.Name : base.GetDisplayTextCore(v);
    }
    public class ColorDialogOptions { public bool ShowMakeWebSafeButton { get; set; } public bool AllowTransparency { get; set; } = true; public bool ShowArrows { get; set; } }
    public class RepositoryItemColorPickEdit : RepositoryItemColorEdit { }
    public class RepositoryItemFontEdit : RepositoryItemComboBox { public bool ShowOnlyRegularStyleFonts { get; set; } }

    public class RepositoryItemTrackBar : RepositoryItem
    {
        public int Minimum { get; set; }
        public int Maximum { get; set; } = 10;
        public int SmallChange { get; set; } = 1;
        public int LargeChange { get; set; } = 5;
        public int TickFrequency { get; set; } = 1;
        public TickStyle TickStyle { get; set; } = TickStyle.BottomRight;
        public Orientation Orientation { get; set; }
        public bool ShowValueToolTip { get; set; }
        public event EventHandler ValueChanged;
        public event EventHandler Scroll;
        internal void RaiseValueChanged(object s) => ValueChanged?.Invoke(s, EventArgs.Empty);
        internal void RaiseScroll(object s) => Scroll?.Invoke(s, EventArgs.Empty);
        public override BaseEdit CreateEditor() => new TrackBarControl();
    }
    public class RepositoryItemZoomTrackBar : RepositoryItemTrackBar
    {
        public int Middle { get; set; } = 5;
        public bool AllowUseMiddleValue { get; set; }
        public int SnapToMiddle { get; set; }
        public override BaseEdit CreateEditor() => new ZoomTrackBarControl();
    }

    public class RepositoryItemProgressBar : RepositoryItem
    {
        public int Minimum { get; set; }
        public int Maximum { get; set; } = 100;
        public int Step { get; set; } = 10;
        public bool ShowTitle { get; set; }
        public bool PercentView { get; set; } = true;
        public ProgressViewStyle ProgressViewStyle { get; set; }
        public override BaseEdit CreateEditor() => new ProgressBarControl();
    }
    public enum ProgressViewStyle { Broken, Solid }
    public class RepositoryItemMarqueeProgressBar : RepositoryItemProgressBar { public int MarqueeAnimationSpeed { get; set; } = 100; }

    public class RepositoryItemTokenEdit : RepositoryItemTextEdit
    {
        public TokenEditTokenCollection Tokens { get; } = new TokenEditTokenCollection();
        public TokenEditSeparatorCollection Separators { get; } = new TokenEditSeparatorCollection();
        public TokenEditMode EditMode { get; set; }
        public TokenEditAutoHeightMode AutoHeightMode { get; set; }
        public bool ShowTokenGlyph { get; set; }
        public int MaxExpandLines { get; set; } = 3;
        public int MinRowCount { get; set; } = 1;
        public TokenEditValueType EditValueType { get; set; }
        public PopupFilterMode PopupFilterMode { get; set; }
        public event TokenEditTokenClickEventHandler TokenClick;
        public event TokenEditTokenClickEventHandler TokenDoubleClick;
        public event TokenEditTokenRemovedEventHandler TokenRemoved;
        public event TokenEditValidateTokenEventHandler ValidateToken;
        internal void RaiseTokenClick(object s, TokenEditTokenClickEventArgs e) => TokenClick?.Invoke(s, e);
        internal void RaiseTokenDoubleClick(object s, TokenEditTokenClickEventArgs e) => TokenDoubleClick?.Invoke(s, e);
        internal void RaiseTokenRemoved(object s, TokenEditTokenRemovedEventArgs e) => TokenRemoved?.Invoke(s, e);
        internal bool RaiseValidateToken(object s, string text) { if (ValidateToken == null) return true; var e = new TokenEditValidateTokenEventArgs(text); ValidateToken(s, e); return e.IsValid; }
        public override BaseEdit CreateEditor() => new TokenEdit();
    }
}
