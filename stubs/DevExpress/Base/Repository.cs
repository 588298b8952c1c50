// Stand-in for DevExpress's WinForms library: repository items (editor settings shared by editors and grid columns).
using System;
using System.Collections;
using System.Collections.Generic;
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
    public class RepositoryItem : Component, ISupportInitialize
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
        public bool IsLockEvents => lockEvents > 0;
        public void LockEvents() => lockEvents++;
        public void UnLockEvents() { if (lockEvents > 0) lockEvents--; }
        /// <summary>
        /// Does nothing here, so setters that notify the owner editor still do so at once between
        /// BeginUpdate and EndUpdate, and EndUpdate notifies it once more; DevExpress holds those
        /// notifications until EndUpdate.
        /// </summary>
        public virtual void BeginUpdate() { }
        public virtual void EndUpdate() { OwnerEdit?.OnPropertiesChanged(); }
        public virtual void BeginInit() { }
        public virtual void EndInit() { if (OwnerEdit == null) OnLoaded(); }
        /// <summary>
        /// Copies nothing here, and no class in this file overrides it; DevExpress's Assign copies
        /// the source item's settings into this one.
        /// </summary>
        public virtual void Assign(RepositoryItem item) { }
        public BaseEdit CreateEditor()
        {
            var type = DevExpress.XtraEditors.Registrator.EditorRegistrationInfo.Default.Editors[EditorTypeName]?.EditorType;
            var e = type != null ? (BaseEdit)Activator.CreateInstance(type) : CreateEditorCore();
            if (e.Properties.GetType().IsInstanceOfType(this)) e.Attach(this);
            EnsureDefaults();
            return e;
        }
        protected virtual BaseEdit CreateEditorCore() => new TextEdit();
        internal virtual void EnsureDefaults() { }
        public virtual DevExpress.XtraEditors.ViewInfo.BaseEditViewInfo CreateViewInfo() => new DevExpress.XtraEditors.ViewInfo.BaseEditViewInfo(this);
        public virtual DevExpress.XtraEditors.Drawing.BaseEditPainter CreatePainter() => new DevExpress.XtraEditors.Drawing.BaseEditPainter();
        public virtual string GetDisplayText(object editValue) => GetDisplayTextCore(editValue);
        protected virtual string GetDisplayTextCore(object editValue) => editValue == null || editValue is DBNull ? NullText : DisplayFormat.GetDisplayText(editValue);

        public event EventHandler EditValueChanged;
        public event ChangingEventHandler EditValueChanging;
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
        public event QueryProcessKeyEventHandler QueryProcessKey;
        internal bool RaiseQueryProcessKey(object s, Keys keyData) { if (QueryProcessKey == null) return false; var e = new QueryProcessKeyEventArgs(keyData); QueryProcessKey(s, e); return e.IsNeededKey; }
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
    }

    public class RepositoryItemCollection : Collection<RepositoryItem>
    {
        public void AddRange(RepositoryItem[] items) { foreach (var i in items) Add(i); }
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
        public bool HideSelection { get; set; } = true;
        public HorzAlignment TextAlignment { get; set; }
        public string NullValuePrompt { get; set; } = "";
        public bool ValidateOnEnterKey { get; set; }
        public ContextMenuStrip ContextMenuStrip { get; set; }
        public DefaultBoolean AllowNullInput { get; set; }
        public string EditMask { get => Mask.EditMask; set => Mask.EditMask = value; }
        protected override BaseEdit CreateEditorCore() => new TextEdit();
    }

    public class RepositoryItemPageNumberEdit : RepositoryItemTextEdit
    {
        public DevExpress.XtraEditors.PagerOrientation Orientation { get; set; }
    }

    public class RepositoryItemButtonEdit : RepositoryItemTextEdit
    {
        TextEditStyles style;
        public RepositoryItemButtonEdit() { Buttons.Changed += (s, e) => OwnerEdit?.OnPropertiesChanged(); Buttons.Defaults = EnsureDefaults; }
        internal override void EnsureDefaults() { if (!Buttons.Touched) foreach (var k in DefaultButtons) Buttons.Add(new EditorButton(k)); }
        internal virtual ButtonPredefines[] DefaultButtons => new[] { ButtonPredefines.Ellipsis };
        public EditorButtonCollection Buttons { get; } = new EditorButtonCollection();
        public TextEditStyles TextEditStyle { get => style; set { style = value; OwnerEdit?.OnPropertiesChanged(); } }
        public BorderStyles ButtonsStyle { get; set; }
        public event ButtonPressedEventHandler ButtonClick;
        public event ButtonPressedEventHandler ButtonPressed;
        internal void RaiseButtonClick(object s, ButtonPressedEventArgs e) => ButtonClick?.Invoke(s, e);
        internal void RaiseButtonPressed(object s, ButtonPressedEventArgs e) => ButtonPressed?.Invoke(s, e);
        protected override BaseEdit CreateEditorCore() => new ButtonEdit();
    }

    public class RepositoryItemPopupBase : RepositoryItemButtonEdit
    {
        internal override ButtonPredefines[] DefaultButtons => new[] { ButtonPredefines.Combo };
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
        internal bool RaiseQueryPopUp(object s) { var e = new CancelEventArgs(); QueryPopUp?.Invoke(s, e); return !e.Cancel; }
        internal void RaisePopup(object s) => Popup?.Invoke(s, EventArgs.Empty);
        internal void RaiseCloseUp(object s, CloseUpEventArgs e) => CloseUp?.Invoke(s, e);
        internal void RaiseClosed(object s, ClosedEventArgs e) => Closed?.Invoke(s, e);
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
        public event EventHandler SelectedIndexChanged;
        public event EventHandler SelectedValueChanged;
        internal void RaiseSelectedIndexChanged(object s) { if (!IsLockEvents) { SelectedIndexChanged?.Invoke(s, EventArgs.Empty); SelectedValueChanged?.Invoke(s, EventArgs.Empty); } }
        protected override BaseEdit CreateEditorCore() => new ComboBoxEdit();
    }

    public class RepositoryItemMRUEdit : RepositoryItemComboBox
    {
        public RepositoryItemMRUEdit() { ValidateOnEnterKey = true; }
        public bool AllowRemoveMRUItems { get; set; } = true;
        public int MaxItemCount { get; set; } = 10;
        protected override BaseEdit CreateEditorCore() => new MRUEdit();
    }

    public class RepositoryItemImageComboBox : RepositoryItemComboBox
    {
        public RepositoryItemImageComboBox() { Items.Changed += (s, e) => OwnerEdit?.OnPropertiesChanged(); }
        public new ImageComboBoxItemCollection Items { get; } = new ImageComboBoxItemCollection();
        public object SmallImages { get; set; }
        public object LargeImages { get; set; }
        public HorzAlignment GlyphAlignment { get; set; }
        protected override BaseEdit CreateEditorCore() => new ImageComboBoxEdit();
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
        public bool HotTrackItems { get; set; } = true;
        public bool CaseSensitiveSearch { get; set; }
        public void PopulateColumns()
        {
            Columns.Clear();
            var l = List; if (l == null) return;
            foreach (PropertyDescriptor p in ListHelper.Properties(DataSource, l)) Columns.Add(new LookUpColumnInfo(p.Name));
        }
        public void ForceInitialize() { }
        protected override BaseEdit CreateEditorCore() => new LookUpEdit();
    }

    public class RepositoryItemDateEdit : RepositoryItemPopupBase
    {
        public DateTime MinValue { get; set; } = DateTime.MinValue;
        public DateTime MaxValue { get; set; } = DateTime.MaxValue;
        public RepositoryItemTimeEdit CalendarTimeProperties { get; } = new RepositoryItemTimeEdit();
        public DefaultBoolean VistaDisplayMode { get; set; }
        protected override BaseEdit CreateEditorCore() => new DateEdit();
        protected override string GetDisplayTextCore(object v) => v is DateTime d ? (DisplayFormat.FormatString.Length > 0 ? DisplayFormat.GetDisplayText(d) : Mask.EditMask.Length > 0 ? d.ToString(Mask.EditMask) : d.ToShortDateString()) : base.GetDisplayTextCore(v);
    }

    public class RepositoryItemBaseSpinEdit : RepositoryItemButtonEdit
    {
        internal override ButtonPredefines[] DefaultButtons => new[] { ButtonPredefines.SpinUp, ButtonPredefines.SpinDown };
    }

    public class RepositoryItemTimeEdit : RepositoryItemBaseSpinEdit
    {
        protected override BaseEdit CreateEditorCore() => new TimeEdit();
    }

    public class RepositoryItemSpinEdit : RepositoryItemBaseSpinEdit
    {
        public decimal MinValue { get; set; }
        public decimal MaxValue { get; set; }
        public bool IsFloatValue { get; set; } = true;
        public decimal Increment { get; set; } = 1;
        protected override BaseEdit CreateEditorCore() => new SpinEdit();
    }

    public class RepositoryItemMemoEdit : RepositoryItemTextEdit
    {
        public ScrollBars ScrollBars { get; set; } = ScrollBars.Vertical;
        public bool WordWrap { get; set; } = true;
        public int LinesCount { get; set; }
        protected override BaseEdit CreateEditorCore() => new MemoEdit();
    }

    public class RepositoryItemCheckEdit : RepositoryItem
    {
        string caption = "";
        public string Caption { get => caption; set { caption = value ?? ""; OwnerEdit?.OnPropertiesChanged(); } }
        public object ValueChecked { get; set; } = true;
        public object ValueUnchecked { get; set; } = false;
        public object ValueGrayed { get; set; }
        public bool AllowGrayed { get; set; }
        public CheckStyles CheckStyle { get; set; }
        public StyleIndeterminate NullStyle { get; set; }
        public HorzAlignment GlyphAlignment { get; set; }
        public VertAlignment GlyphVAlignment { get; set; }
        public Image PictureChecked { get; set; }
        public CheckEditImageOptions ImageOptions { get; } = new CheckEditImageOptions();
        public object Images { get; set; }
        public int ImageIndexChecked { get; set; } = -1;
        public override DevExpress.XtraEditors.ViewInfo.BaseEditViewInfo CreateViewInfo() => new DevExpress.XtraEditors.ViewInfo.CheckEditViewInfo(this);
        public override DevExpress.XtraEditors.Drawing.BaseEditPainter CreatePainter() => new DevExpress.XtraEditors.Drawing.CheckEditPainter();
        public event EventHandler CheckedChanged;
        public event EventHandler CheckStateChanged;
        internal void RaiseCheckedChanged(object s) { if (!IsLockEvents) { CheckedChanged?.Invoke(s, EventArgs.Empty); CheckStateChanged?.Invoke(s, EventArgs.Empty); } }
        protected override BaseEdit CreateEditorCore() => new CheckEdit();
        internal CheckState StateOf(object v)
        {
            if (ListHelper.Same(v, ValueChecked) || (v is bool b && b)) return CheckState.Checked;
            if (ListHelper.Same(v, ValueUnchecked) || v is bool) return CheckState.Unchecked;
            if (ValueChecked is bool && v != null && Type.GetTypeCode(v.GetType()) >= TypeCode.SByte && Type.GetTypeCode(v.GetType()) <= TypeCode.Decimal) return Convert.ToDecimal(v) != 0 ? CheckState.Checked : CheckState.Unchecked;
            return AllowGrayed ? CheckState.Indeterminate : CheckState.Unchecked;
        }
        protected override string GetDisplayTextCore(object v) => StateOf(v) == CheckState.Checked ? "Checked" : "Unchecked";
    }
    public class CheckEditImageOptions { public Image ImageChecked { get; set; } }

    public class RepositoryItemRadioGroup : RepositoryItem
    {
        public RepositoryItemRadioGroup() { Items.Changed += (s, e) => OwnerEdit?.OnPropertiesChanged(); }
        public RadioGroupItemCollection Items { get; } = new RadioGroupItemCollection();
        int columns;
        public int Columns { get => columns; set { columns = value; OwnerEdit?.OnPropertiesChanged(); } }
        public bool EnableFocusRect { get; set; }
        public int ColumnIndent { get; set; }
        public Padding Padding { get; set; }
        public event EventHandler SelectedIndexChanged;
        internal void RaiseSelectedIndexChanged(object s) { if (!IsLockEvents) SelectedIndexChanged?.Invoke(s, EventArgs.Empty); }
        protected override BaseEdit CreateEditorCore() => new RadioGroup();
        protected override string GetDisplayTextCore(object v) { var i = Items.GetItemIndexByValue(v); return i < 0 ? "" : Items[i].Description; }
    }

    public class RepositoryItemPictureEdit : RepositoryItem
    {
        public PictureSizeMode SizeMode { get; set; }
        public bool ShowMenu { get; set; } = true;
        public CameraMenuItemVisibility ShowCameraMenuItem { get; set; }
        public DefaultBoolean ShowZoomSubMenu { get; set; }
        public float ZoomAccelerationFactor { get; set; } = 1;
        public int CustomHeight { get; set; }
        public Padding Padding { get; set; }
        public ContextMenuStrip ContextMenuStrip { get; set; }
        protected override BaseEdit CreateEditorCore() => new PictureEdit();
        protected override string GetDisplayTextCore(object v) => "";
    }

    public class RepositoryItemHyperLinkEdit : RepositoryItemButtonEdit
    {
        internal override ButtonPredefines[] DefaultButtons => new ButtonPredefines[0];
        public string Caption { get; set; } = "";
        public KeyShortcut StartKey { get; set; }
        public HorzAlignment ImageAlignment { get; set; }
        public Image Image { get; set; }
        public event OpenLinkEventHandler OpenLink;
        internal bool RaiseOpenLink(object s, OpenLinkEventArgs e) { OpenLink?.Invoke(s, e); return e.Handled; }
        protected override BaseEdit CreateEditorCore() => new HyperLinkEdit();
        protected override string GetDisplayTextCore(object v) => Caption.Length > 0 ? Caption : base.GetDisplayTextCore(v);
    }

    public class RepositoryItemPopupContainerEdit : RepositoryItemPopupBase
    {
        PopupContainerControl popupControl;
        // shown only in the drop-down: hidden where the form places it
        public PopupContainerControl PopupControl { get => popupControl; set { popupControl = value; if (value != null) value.Visible = false; } }
        public event QueryResultValueEventHandler QueryResultValue;
        internal object RaiseQueryResultValue(object s, object v) { if (QueryResultValue == null) return v; var e = new QueryResultValueEventArgs { Value = v }; QueryResultValue(s, e); return e.Value; }
        protected override BaseEdit CreateEditorCore() => new PopupContainerEdit();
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
        protected override BaseEdit CreateEditorCore() => new CheckedComboBoxEdit();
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
        public Color NullColor { get; set; }
        public ColorDialogOptions ColorDialogOptions { get; } = new ColorDialogOptions();
        protected override BaseEdit CreateEditorCore() => new ColorEdit();
        protected override string GetDisplayTextCore(object v) => v is Color c ? c.Name : base.GetDisplayTextCore(v);
    }
    /// <summary>
    /// Holds no font names, and unless an editor is registered under FontEdit it creates a plain
    /// ComboBoxEdit through the combo box's CreateEditorCore; DevExpress's font editor lists the
    /// installed font families.
    /// </summary>
    public class RepositoryItemFontEdit : RepositoryItemComboBox { }
    public class ColorDialogOptions { public bool ShowMakeWebSafeButton { get; set; } public bool AllowTransparency { get; set; } = true; }
    /// <summary>
    /// Adds nothing to the colour editor's settings, and unless an editor is registered under
    /// ColorPickEdit it creates a ColorEdit; DevExpress's ColorPickEdit is an editor class of its
    /// own.
    /// </summary>
    public class RepositoryItemColorPickEdit : RepositoryItemColorEdit { }

    public class RepositoryItemTrackBar : RepositoryItem
    {
        public int Minimum { get; set; }
        public int Maximum { get; set; } = 10;
        public Orientation Orientation { get; set; }
        public event EventHandler ValueChanged;
        internal void RaiseValueChanged(object s) => ValueChanged?.Invoke(s, EventArgs.Empty);
        protected override BaseEdit CreateEditorCore() => new TrackBarControl();
    }
    public class RepositoryItemZoomTrackBar : RepositoryItemTrackBar
    {
        public int Middle { get; set; } = 5;
        protected override BaseEdit CreateEditorCore() => new ZoomTrackBarControl();
    }

    public class RepositoryItemProgressBar : RepositoryItem
    {
        public int Minimum { get; set; }
        public int Maximum { get; set; } = 100;
        public int Step { get; set; } = 10;
        public bool ShowTitle { get; set; }
        protected override BaseEdit CreateEditorCore() => new ProgressBarControl();
    }

    public class RepositoryItemTokenEdit : RepositoryItemTextEdit
    {
        public TokenEditTokenCollection Tokens { get; } = new TokenEditTokenCollection();
        public TokenEditSeparatorCollection Separators { get; } = new TokenEditSeparatorCollection();
        public TokenEditMode EditMode { get; set; }
        public TokenEditAutoHeightMode AutoHeightMode { get; set; }
        public bool ShowTokenGlyph { get; set; }
        public bool ShowDropDown { get; set; } = true;
        public event TokenEditTokenClickEventHandler TokenClick;
        public event TokenEditTokenClickEventHandler TokenDoubleClick;
        public event TokenEditTokenRemovedEventHandler TokenRemoved;
        public event TokenEditValidateTokenEventHandler ValidateToken;
        internal void RaiseTokenClick(object s, TokenEditTokenClickEventArgs e) => TokenClick?.Invoke(s, e);
        internal void RaiseTokenDoubleClick(object s, TokenEditTokenClickEventArgs e) => TokenDoubleClick?.Invoke(s, e);
        internal void RaiseTokenRemoved(object s, TokenEditTokenRemovedEventArgs e) => TokenRemoved?.Invoke(s, e);
        internal void RaiseValidateToken(object s, TokenEditValidateTokenEventArgs e) => ValidateToken?.Invoke(s, e);
        internal string Separator => Separators.Count > 0 ? Separators[0] : ",";
        /// <summary>
        /// EditMode is not read: any separated part with no matching token in Tokens becomes a new
        /// token whose value and description are that text, so "a, x" with only a defined gives the
        /// token a and a new token x; DevExpress's TokenList mode accepts only tokens from Tokens.
        /// </summary>
        internal List<TokenEditToken> TokensOf(object editValue)
        {
            var l = new List<TokenEditToken>();
            var text = editValue == null || editValue is DBNull ? "" : Convert.ToString(editValue);
            foreach (var part in text.Split(Separators.Count > 0 ? Separators.ToArray() : new[] { "," }, StringSplitOptions.RemoveEmptyEntries))
            {
                var v = part.Trim(); if (v.Length == 0) continue;
                TokenEditToken found = null;
                foreach (var t in Tokens) if (Convert.ToString(t.Value) == v) { found = t; break; }
                l.Add(found ?? new TokenEditToken(v, v));
            }
            return l;
        }
        protected override string GetDisplayTextCore(object v) => string.Join(", ", TokensOf(v).ConvertAll(t => t.Description));
        protected override BaseEdit CreateEditorCore() => new TokenEdit();
    }
}
