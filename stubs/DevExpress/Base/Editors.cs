// Stand-in for DevExpress's WinForms library: the data editors (BaseEdit and its kinds) over Windows Forms controls.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;
using ItemCheckEventArgs = DevExpress.XtraEditors.Controls.ItemCheckEventArgs;
using ItemCheckEventHandler = DevExpress.XtraEditors.Controls.ItemCheckEventHandler;

namespace DevExpress.XtraEditors
{
    public enum ImageLocation { Default, TopLeft, TopCenter, TopRight, MiddleLeft, MiddleCenter, MiddleRight, BottomLeft, BottomCenter, BottomRight }
    public enum ImageAlignToText { None, LeftTop, LeftCenter, LeftBottom, RightTop, RightCenter, RightBottom, TopLeft, TopCenter, TopRight, BottomLeft, BottomCenter, BottomRight }
    public enum PopupFilterMode { Default, StartsWith, Contains }
    public enum PopupWidthMode { Default, ContentWidth, UseEditorWidth }

    internal static class ListHelper
    {
        public static IList GetList(object ds)
        {
            if (ds == null) return null;
            if (ds is DataSet set) return set.Tables.Count > 0 ? set.Tables[0].DefaultView : null;
            if (ds is IListSource src) return src.GetList();
            if (ds is IList l) return l;
            if (ds is IEnumerable e) { var r = new ArrayList(); foreach (var o in e) r.Add(o); return r; }
            return null;
        }
        public static PropertyDescriptorCollection Properties(object ds, IList l)
        {
            if (l is ITypedList t) return t.GetItemProperties(null);
            return l.Count > 0 ? TypeDescriptor.GetProperties(l[0]) : new PropertyDescriptorCollection(null);
        }
        public static object Value(object row, string member)
        {
            if (row == null) return null;
            if (string.IsNullOrEmpty(member)) return row;
            if (row is DataRowView rv) return rv.Row.Table.Columns.Contains(member) ? rv[member] : null;
            if (row is DataRow dr) return dr.Table.Columns.Contains(member) ? dr[member] : null;
            var p = TypeDescriptor.GetProperties(row).Find(member, true);
            return p?.GetValue(row);
        }
        public static bool Same(object a, object b)
        {
            if (a is DBNull) a = null; if (b is DBNull) b = null;
            if (Equals(a, b)) return true;
            if (a == null || b == null) return false;
            return string.Equals(Convert.ToString(a, CultureInfo.InvariantCulture), Convert.ToString(b, CultureInfo.InvariantCulture));
        }
    }

    public class BaseEdit : Control
    {
        RepositoryItem properties;
        object editValue;
        public BaseEdit()
        {
            properties = CreateRepositoryItem();
            properties.OwnerEdit = this;
            properties.Loaded();
            properties.Appearance.Changed += (s, e) => OnAppearanceChanged();
            SetStyle(ControlStyles.Selectable | ControlStyles.SupportsTransparentBackColor, true);
            base.TabStop = false;
            Size = new Size(100, 20);
        }
        bool tabStop = true;
        public new bool TabStop { get => tabStop; set { tabStop = value; foreach (Control c in Controls) if (!(c is EditorButtonControl)) c.TabStop = value; } }
        protected override void OnControlAdded(ControlEventArgs e) { base.OnControlAdded(e); if (!(e.Control is EditorButtonControl)) e.Control.TabStop = tabStop; }
        protected virtual RepositoryItem CreateRepositoryItem() => new RepositoryItem();
        public RepositoryItem Properties => properties;
        internal void Attach(RepositoryItem item)
        {
            properties = item; item.OwnerEdit = this;
            item.Appearance.Changed += (s, e) => { if (properties == item) OnAppearanceChanged(); };
            OnAppearanceChanged();
            OnPropertiesChanged();
        }
        public virtual string EditorTypeName => properties.EditorTypeName;
        public bool IsReady => IsHandleCreated || Parent != null;
        DevExpress.XtraEditors.ViewInfo.BaseEditViewInfo viewInfo;
        protected internal DevExpress.XtraEditors.ViewInfo.BaseEditViewInfo ViewInfo => viewInfo ?? (viewInfo = CreateViewInfo());
        public virtual object EditValue { get => editValue; set => ChangeEditValue(value, false); }
        public bool IsModified { get; set; }
        public bool DoValidate() { var c = new CancelEventArgs(); OnValidating(c); if (!c.Cancel) OnValidated(EventArgs.Empty); return !c.Cancel; }
        static readonly ErrorProvider errors = new ErrorProvider { BlinkStyle = ErrorBlinkStyle.NeverBlink };
        string errorText = "";
        public string ErrorText { get => errorText; set { errorText = value ?? ""; errors.SetError(this, errorText); } }
        string toolTip = "";
        public string ToolTip { get => toolTip; set { toolTip = value ?? ""; Look.Tip(this, toolTip); } }
        ToolTipController toolTipController;
        public ToolTipController ToolTipController { get => toolTipController; set { toolTipController = value; value?.Attach(this); } }
        public SuperToolTip SuperTip { get; set; }
        public bool EnterMoveNextControl { get; set; }
        public BorderStyles BorderStyle { get => properties.BorderStyle; set => properties.BorderStyle = value; }
        public bool ReadOnly { get => properties.ReadOnly; set => properties.ReadOnly = value; }
        public DevExpress.LookAndFeel.UserLookAndFeel LookAndFeel => properties.LookAndFeel;
        public virtual bool EditorContainsFocus => ContainsFocus;
        public bool IsEditorActive => ContainsFocus;
        public virtual string DisplayText => properties.GetDisplayText(editValue);
        public override string Text { get => DisplayText ?? ""; set => EditValue = value; }
        public DevExpress.XtraEditors.ViewInfo.BaseEditViewInfo GetViewInfo() => CreateViewInfo();
        protected virtual DevExpress.XtraEditors.ViewInfo.BaseEditViewInfo CreateViewInfo() => new DevExpress.XtraEditors.ViewInfo.BaseEditViewInfo(this) { EditValue = EditValue };
        public DevExpress.Utils.Menu.IDXMenuManager MenuManager { get; set; }

        protected internal bool ChangeEditValue(object value, bool fromUser)
        {
            // a number typed with more decimals (1250.50 after 1250.5) is a new value: it keeps them as typed
            if (ReferenceEquals(value, editValue) || (value != null && value.Equals(editValue) && value.GetType() == editValue?.GetType() && value.ToString() == editValue.ToString())) { UpdateDisplay(); return true; }
            var e = new ChangingEventArgs(editValue, value);
            OnEditValueChanging(e);
            if (e.Cancel) { UpdateDisplay(); return false; }
            editValue = e.NewValue;
            if (fromUser) { IsModified = true; properties.RaiseModified(this); }
            UpdateDisplay();
            properties.RaiseEditValueChanged(this);
            base.OnTextChanged(EventArgs.Empty);
            return true;
        }
        protected virtual void OnAppearanceChanged() => properties.Appearance.ApplyTo(this);
        protected virtual void OnEditValueChanging(ChangingEventArgs e) => properties.RaiseEditValueChanging(this, e);
        protected virtual void UpdateDisplay() { }
        protected internal virtual void OnPropertiesChanged() { UpdateDisplay(); }
        public virtual void Reset() => EditValue = null;
        public virtual void SelectAll() { }
        protected override void OnValidating(CancelEventArgs e) { base.OnValidating(e); properties.RaiseValidating(this, e); }
        protected override void OnGotFocus(EventArgs e) { base.OnGotFocus(e); FocusInner(); }
        protected virtual void FocusInner() { }
        protected override void OnEnter(EventArgs e) { base.OnEnter(e); properties.RaiseEnter(this); }
        protected override void OnLeave(EventArgs e) { base.OnLeave(e); properties.RaiseLeave(this); }
        protected override void OnClick(EventArgs e) { base.OnClick(e); properties.RaiseClick(this); }
        protected override void OnDoubleClick(EventArgs e) { base.OnDoubleClick(e); properties.RaiseDoubleClick(this); }
        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e); properties.RaiseKeyDown(this, e);
            if (!e.Handled && EnterMoveNextControl && e.KeyCode == Keys.Enter) { Control from = this; foreach (Control c in Controls) if (c.ContainsFocus) from = c; FindForm()?.SelectNextControl(from, true, true, true, true); e.Handled = true; }
        }
        protected override void OnKeyUp(KeyEventArgs e) { base.OnKeyUp(e); properties.RaiseKeyUp(this, e); }
        protected override void OnKeyPress(KeyPressEventArgs e) { base.OnKeyPress(e); properties.RaiseKeyPress(this, e); }
        protected override void OnMouseUp(MouseEventArgs e) { base.OnMouseUp(e); properties.RaiseMouseUp(this, e); }
        protected override void OnMouseDown(MouseEventArgs e) { base.OnMouseDown(e); properties.RaiseMouseDown(this, e); }
        protected void Forward(Control inner)
        {
            inner.KeyDown += (s, e) => OnKeyDown(e);
            inner.KeyUp += (s, e) => OnKeyUp(e);
            inner.KeyPress += (s, e) => OnKeyPress(e);
            inner.MouseDown += (s, e) => OnMouseDown(e);
            inner.MouseUp += (s, e) => OnMouseUp(e);
            inner.MouseMove += (s, e) => OnMouseMove(e);
            inner.MouseEnter += (s, e) => OnMouseEnter(e);
            inner.MouseLeave += (s, e) => OnMouseLeave(e);
            inner.MouseHover += (s, e) => OnMouseHover(e);
            inner.Click += (s, e) => OnClick(e);
            inner.DoubleClick += (s, e) => OnDoubleClick(e);
            inner.GotFocus += (s, e) => InnerGotFocus(e);
            inner.LostFocus += (s, e) => base.OnLostFocus(e);
            inner.DragEnter += (s, e) => OnDragEnter(e);
            inner.DragOver += (s, e) => OnDragOver(e);
            inner.DragDrop += (s, e) => OnDragDrop(e);
            inner.DragLeave += (s, e) => OnDragLeave(e);
        }
        void InnerGotFocus(EventArgs e) => base.OnGotFocus(e);
        public override bool AllowDrop { get => base.AllowDrop; set { base.AllowDrop = value; foreach (Control c in Controls) c.AllowDrop = value; } }

        public event EventHandler EditValueChanged { add => properties.EditValueChanged += value; remove => properties.EditValueChanged -= value; }
        public event ChangingEventHandler EditValueChanging { add => properties.EditValueChanging += value; remove => properties.EditValueChanging -= value; }
        public event EventHandler Modified { add => properties.Modified += value; remove => properties.Modified -= value; }
        public event QueryProcessKeyEventHandler QueryProcessKey { add => properties.QueryProcessKey += value; remove => properties.QueryProcessKey -= value; }
        protected override bool IsInputKey(Keys keyData) => properties.RaiseQueryProcessKey(this, keyData) || base.IsInputKey(keyData);
    }

    public class TextEdit : BaseEdit
    {
        protected readonly TextBox box;
        bool syncing;
        public TextEdit()
        {
            box = CreateBox();
            box.Dock = DockStyle.Fill; box.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            box.TextChanged += (s, e) => { if (!syncing) OnBoxTextChanged(); };
            Forward(box);
            Controls.Add(box);
            OnPropertiesChanged();
        }
        protected virtual TextBox CreateBox() => new TextBox();
        protected virtual bool ShowRawWhileFocused => true;
        protected override void OnAppearanceChanged()
        {
            base.OnAppearanceChanged();
            if (box == null) return;
            var a = Properties.Appearance.Options.UseTextOptions ? Properties.Appearance.TextOptions.HAlignment : Properties.TextAlignment;
            box.TextAlign = a == HorzAlignment.Center ? HorizontalAlignment.Center : a == HorzAlignment.Far ? HorizontalAlignment.Right : HorizontalAlignment.Left;
        }
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemTextEdit();
        public new RepositoryItemTextEdit Properties => (RepositoryItemTextEdit)base.Properties;
        public TextBox MaskBox => box;
        protected virtual void OnBoxTextChanged()
        {
            ChangeEditValue(box.Text, true);
        }
        protected override void UpdateDisplay()
        {
            var t = ShowRawWhileFocused && box.Focused && EditValue is string s ? s : DisplayText;
            if (box.Text != t) { syncing = true; box.Text = t; syncing = false; }
        }
        protected internal override void OnPropertiesChanged()
        {
            if (box == null) return;
            var p = Properties;
            box.ReadOnly = p.ReadOnly;
            box.MaxLength = p.MaxLength > 0 ? p.MaxLength : 32767;
            box.PasswordChar = p.PasswordChar;
            box.HideSelection = p.HideSelection;
            OnAppearanceChanged();
            box.BorderStyle = p.BorderStyle == BorderStyles.NoBorder ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle;
            if (p.ContextMenuStrip != null) box.ContextMenuStrip = p.ContextMenuStrip;
            UpdateDisplay();
        }
        protected override void FocusInner() { if (box.Visible) box.Focus(); }
        protected override void OnBackColorChanged(EventArgs e) { base.OnBackColorChanged(e); if (BackColor.A == 255) box.BackColor = BackColor; }
        protected override void OnForeColorChanged(EventArgs e) { base.OnForeColorChanged(e); box.ForeColor = ForeColor; }
        protected override void OnFontChanged(EventArgs e) { base.OnFontChanged(e); box.Font = Font; }
        public override bool EditorContainsFocus => box.Focused || base.EditorContainsFocus;
        public int SelectionStart { get => box.SelectionStart; set => box.SelectionStart = value; }
        public int SelectionLength { get => box.SelectionLength; set => box.SelectionLength = value; }
        public string SelectedText { get => box.SelectedText; set => box.SelectedText = value; }
        public override void SelectAll() => box.SelectAll();
        public void Select(int start, int length) => box.Select(start, length);
        public void DeselectAll() => box.DeselectAll();
        public void Copy() => box.Copy();
        public void Cut() => box.Cut();
        public void ScrollToCaret() => box.ScrollToCaret();
        public void AppendText(string text) => box.AppendText(text);
        public new bool Focus() => box.Focus();
    }

    public class ButtonEdit : TextEdit
    {
        readonly List<Button> buttons = new List<Button>();
        readonly Dictionary<EditorButton, Button> map = new Dictionary<EditorButton, Button>();
        internal bool upperHalf = true;
        public ButtonEdit() { OnPropertiesChanged(); }
        protected override void OnHandleCreated(EventArgs e) { Properties.EnsureDefaults(); base.OnHandleCreated(e); }
        internal Rectangle ButtonBounds(EditorButton b) => map.TryGetValue(b, out var c) ? c.Bounds : Rectangle.Empty;
        protected override DevExpress.XtraEditors.ViewInfo.BaseEditViewInfo CreateViewInfo() => new DevExpress.XtraEditors.ViewInfo.ButtonEditViewInfo(this) { EditValue = EditValue };
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemButtonEdit();
        public new RepositoryItemButtonEdit Properties => (RepositoryItemButtonEdit)base.Properties;
        protected internal override void OnPropertiesChanged()
        {
            base.OnPropertiesChanged();
            if (buttons == null || box == null) return;
            // a button that stands for the same EditorButton is kept (as on the real control, which draws its buttons): a press whose
            // focus change refills the editor's list (a LostFocus elsewhere) goes on to its own button, not to a disposed one
            var old = new List<Button>(buttons);
            buttons.Clear(); map.Clear();
            var p = Properties;
            if (p.TextEditStyle != TextEditStyles.Standard) { box.ReadOnly = true; if (!p.ReadOnly && !p.Appearance.Options.UseBackColor) box.BackColor = SystemColors.Window; }
            for (int i = p.Buttons.Count - 1; i >= 0; i--)
            {
                var eb = p.Buttons[i];
                if (!eb.Visible) continue;
                var img = eb.ImageOptions.Image;
                var b = old.Find(c => ((EditorButtonControl)c).Button == eb) as EditorButtonControl;
                bool kept = b != null; if (kept) old.Remove(b); else b = new EditorButtonControl(eb);
                b.Dock = eb.IsLeft ? DockStyle.Left : DockStyle.Right; b.Width = eb.Width > 0 ? eb.Width : (img != null ? img.Width + 6 : 18);
                b.Image = img; b.Enabled = eb.Enabled; b.TabStop = false; b.FlatStyle = FlatStyle.Flat; b.Margin = Padding.Empty; b.Padding = Padding.Empty; b.Text = "";
                if (img == null && eb.Kind == ButtonPredefines.Glyph && eb.Caption.Length > 0) { b.Text = eb.Caption; b.Width = Math.Max(b.Width, TextRenderer.MeasureText(eb.Caption, Font).Width + 8); }
                b.FlatAppearance.BorderSize = 1;
                if (!string.IsNullOrEmpty(eb.ToolTip)) Look.Tip(b, eb.ToolTip);
                b.Spin = this is BaseSpinEdit;
                // As in the real editor, a press on its button puts the focus into the editor, and it is back there when a
                // dialog the press opened has closed (its LostFocus comes when the user moves on); a popup it opened keeps the focus it took.
                if (!kept) b.Click += (s, e) => { upperHalf = b.UpperHalf; if (box.CanFocus) box.Focus(); PerformClick(eb); if (box.CanFocus && !box.Focused && !(this is PopupBaseEdit p && p.IsPopupOpen && p.PopupWindow.ContainsFocus)) box.Focus(); };
                buttons.Add(b); map[eb] = b; if (kept) b.SendToBack(); else Controls.Add(b);
            }
            foreach (var b in old) { Controls.Remove(b); b.Dispose(); }
            if (box.Visible) box.BringToFront();
        }
        public void PerformClick(EditorButton button)
        {
            if (button == null || !Enabled) return;
            var e = new ButtonPressedEventArgs(button);
            Properties.RaiseButtonPressed(this, e);
            OnButtonClick(e);
        }
        protected virtual void OnButtonClick(ButtonPressedEventArgs e) => Properties.RaiseButtonClick(this, e);
        public event ButtonPressedEventHandler ButtonClick { add => Properties.ButtonClick += value; remove => Properties.ButtonClick -= value; }
        public event ButtonPressedEventHandler ButtonPressed { add => Properties.ButtonPressed += value; remove => Properties.ButtonPressed -= value; }
    }

    internal sealed class EditorButtonControl : Button
    {
        readonly EditorButton button;
        internal EditorButton Button => button;
        internal bool Spin, UpperHalf;
        public EditorButtonControl(EditorButton button) { this.button = button; }
        protected override void OnMouseDown(MouseEventArgs e) { UpperHalf = e.Y < Height / 2; base.OnMouseDown(e); }
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (Image == null) Look.ShortText(this, e);
            if (Image != null || Text.Length > 0) return;
            var c = new Point(Width / 2, Height / 2);
            var g = e.Graphics; var br = Enabled ? SystemBrushes.ControlText : SystemBrushes.GrayText;
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            if (Spin && button.Kind != ButtonPredefines.SpinUp && button.Kind != ButtonPredefines.SpinDown)
            {
                g.FillPolygon(br, new[] { new Point(c.X - 3, c.Y - 2), new Point(c.X + 3, c.Y - 2), new Point(c.X, c.Y - 5) });
                g.FillPolygon(br, new[] { new Point(c.X - 3, c.Y + 2), new Point(c.X + 3, c.Y + 2), new Point(c.X, c.Y + 5) });
                return;
            }
            switch (button.Kind)
            {
                case ButtonPredefines.Combo: case ButtonPredefines.DropDown: case ButtonPredefines.Down: case ButtonPredefines.SpinDown:
                    g.FillPolygon(br, new[] { new Point(c.X - 4, c.Y - 2), new Point(c.X + 4, c.Y - 2), new Point(c.X, c.Y + 2) }); break;
                case ButtonPredefines.Up: case ButtonPredefines.SpinUp:
                    g.FillPolygon(br, new[] { new Point(c.X - 4, c.Y + 2), new Point(c.X + 4, c.Y + 2), new Point(c.X, c.Y - 2) }); break;
                case ButtonPredefines.Left: case ButtonPredefines.SpinLeft:
                    g.FillPolygon(br, new[] { new Point(c.X + 2, c.Y - 4), new Point(c.X + 2, c.Y + 4), new Point(c.X - 2, c.Y) }); break;
                case ButtonPredefines.Right: case ButtonPredefines.SpinRight:
                    g.FillPolygon(br, new[] { new Point(c.X - 2, c.Y - 4), new Point(c.X - 2, c.Y + 4), new Point(c.X + 2, c.Y) }); break;
                case ButtonPredefines.Ellipsis:
                    for (int i = -1; i <= 1; i++) g.FillRectangle(br, c.X + i * 4 - 1, c.Y + 2, 2, 2); break;
                case ButtonPredefines.Clear: case ButtonPredefines.Delete: case ButtonPredefines.Close:
                    using (var p = new Pen(br, 1.6f)) { g.DrawLine(p, c.X - 3, c.Y - 3, c.X + 3, c.Y + 3); g.DrawLine(p, c.X + 3, c.Y - 3, c.X - 3, c.Y + 3); } break;
                case ButtonPredefines.Plus: g.FillRectangle(br, c.X - 4, c.Y - 1, 8, 2); g.FillRectangle(br, c.X - 1, c.Y - 4, 2, 8); break;
                case ButtonPredefines.Minus: g.FillRectangle(br, c.X - 4, c.Y - 1, 8, 2); break;
                case ButtonPredefines.OK: using (var p = new Pen(br, 1.6f)) g.DrawLines(p, new[] { new Point(c.X - 4, c.Y), new Point(c.X - 1, c.Y + 3), new Point(c.X + 4, c.Y - 3) }); break;
                case ButtonPredefines.Search: using (var p = new Pen(br, 1.4f)) { g.DrawEllipse(p, c.X - 4, c.Y - 4, 6, 6); g.DrawLine(p, c.X + 1, c.Y + 1, c.X + 4, c.Y + 4); } break;
                case ButtonPredefines.Redo: case ButtonPredefines.Undo: using (var p = new Pen(br, 1.4f)) g.DrawArc(p, c.X - 4, c.Y - 4, 8, 8, 30, 300); break;
            }
        }
    }

    public abstract class PopupBaseEdit : ButtonEdit, DevExpress.Utils.Win.IPopupControl, IMessageFilter
    {
        Popup.PopupBaseForm form;
        protected PopupBaseEdit()
        {
            box.Click += (s, e) => { if (Properties.TextEditStyle != TextEditStyles.Standard && Properties.ShowDropDown != ShowDropDown.Never && !Properties.ReadOnly) ShowPopup(); };
            box.KeyDown += (s, e) => { if ((e.Alt && e.KeyCode == Keys.Down) || e.KeyCode == Keys.F4) { ShowPopup(); e.Handled = true; } };
            // while the list is open, Enter and Escape are its keys (a grid holding the editor does not take them)
            box.PreviewKeyDown += (s, e) => { if (IsPopupOpen && (e.KeyCode == Keys.Enter || e.KeyCode == Keys.Escape)) e.IsInputKey = true; };
        }
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemPopupBase();
        public new RepositoryItemPopupBase Properties => (RepositoryItemPopupBase)base.Properties;
        public bool IsPopupOpen => form != null && form.Visible;
        public Control PopupWindow => form;
        protected abstract Control CreatePopupContent();
        protected virtual Popup.PopupBaseForm CreatePopupForm() => new Popup.PopupBaseForm(this);
        protected internal virtual object PopupResult() => EditValue;
        protected internal virtual bool AcceptOnOutsideClick => false;
        // the action button (the first, whatever its kind) opens or closes the list as it is pressed, before ButtonClick
        protected override void OnButtonClick(ButtonPressedEventArgs e)
        {
            if (e.Button.Index == 0 && !Properties.ReadOnly)
            { if (IsPopupOpen) ClosePopup(); else ShowPopup(); }
            base.OnButtonClick(e);
        }
        public virtual void ShowPopup()
        {
            if (IsPopupOpen || !Properties.RaiseQueryPopUp(this)) return;
            var content = CreatePopupContent();
            if (content == null) return;
            form = CreatePopupForm();
            form.ClientSize = content.Size;
            content.Dock = DockStyle.Fill;
            form.Controls.Add(content);
            form.Location = PointToScreen(new Point(0, Height));
            form.Show(FindForm());
            // the keyboard focus stays in the editor's box while its list is open: typed text goes there, the list's keys on to it
            FocusInner();
            Application.Idle += CloseWhenHidden;
            Application.AddMessageFilter(this);
            Properties.RaisePopup(this);
        }
        // the drop-down goes when its editor is hidden (another tab, a closed window)
        void CloseWhenHidden(object sender, EventArgs e) { if (!Visible || IsDisposed) ClosePopup(AcceptOnOutsideClick ? PopupCloseMode.Normal : PopupCloseMode.Cancel); }
        // and when a mouse button goes down outside the editor and its drop-down (the real control watches the mouse)
        bool IMessageFilter.PreFilterMessage(ref Message m)
        {
            if ((m.Msg == 0x201 || m.Msg == 0x204 || m.Msg == 0x207) && IsPopupOpen && !(FromChildHandle(m.HWnd) is Control c && Holds(c)))
                ClosePopup(AcceptOnOutsideClick ? PopupCloseMode.Normal : PopupCloseMode.Cancel);
            return false;
        }
        // a control of the editor, of its drop-down, or of a drop-down opened from an editor in it (the date popup's operator list)
        bool Holds(Control c) => c == this || Contains(c) || form != null && (c == form || form.Contains(c) || c.FindForm() is Popup.PopupBaseForm p && p != form && Holds(p.OwnerEdit));
        public void ClosePopup() => ClosePopup(PopupCloseMode.Normal);
        protected internal void ClosePopup(PopupCloseMode mode)
        {
            cancelled = mode == PopupCloseMode.Cancel;
            Application.Idle -= CloseWhenHidden;
            Application.RemoveMessageFilter(this);
            if (!IsPopupOpen) return;
            var accept = mode != PopupCloseMode.Cancel;
            // an editor in the drop-down takes the text typed into it (a date) as the focus leaves it
            for (var c = accept ? form.ActiveControl : null; c != null && c != form; c = c.Parent) if (c is BaseEdit ed) { ed.DoValidate(); break; }
            var e = new CloseUpEventArgs(accept ? PopupResult() : EditValue, accept, mode);
            Properties.RaiseCloseUp(this, e);
            var f = form; form = null;
            f.Hide(); f.Controls.Clear(); f.Dispose();
            if (e.AcceptValue) AcceptPopupValue(e.Value);
            Properties.RaiseClosed(this, new ClosedEventArgs(mode));
            FocusInner();
        }
        protected virtual void AcceptPopupValue(object value) => ChangeEditValue(value, true);
        public void CancelPopup() => ClosePopup(PopupCloseMode.Cancel);
        // Escape in the open list closes the list only: the form's key preview (a dialog's Escape) sees neither the key nor its release
        bool cancelled;
        protected override bool ProcessKeyPreview(ref Message m)
        {
            var esc = (Keys)(int)m.WParam == Keys.Escape;
            if (m.Msg == 0x100) { cancelled = false; if (esc && IsPopupOpen) return false; }
            else if (m.Msg == 0x101 && esc && cancelled) { cancelled = false; return false; }
            return base.ProcessKeyPreview(ref m);
        }
        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (IsPopupOpen && PopupKey(e.KeyCode)) { e.Handled = true; return; }
            base.OnKeyDown(e);
        }
        // a key for the open list: Enter takes its value, Escape closes it, the arrows move in it
        protected virtual bool PopupKey(Keys key)
        {
            if (key == Keys.Enter) ClosePopup(); else if (key == Keys.Escape) CancelPopup(); else return false;
            return true;
        }
        public event CancelEventHandler QueryPopUp { add => Properties.QueryPopUp += value; remove => Properties.QueryPopUp -= value; }
        public event EventHandler Popup { add => Properties.Popup += value; remove => Properties.Popup -= value; }
        public event CloseUpEventHandler CloseUp { add => Properties.CloseUp += value; remove => Properties.CloseUp -= value; }
        public event ClosedEventHandler Closed { add => Properties.Closed += value; remove => Properties.Closed -= value; }
        protected ListBox MakeList(IList items, int selected, int rows)
        {
            var lb = new ListBox { BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle, IntegralHeight = false, Font = Font };
            foreach (var i in items) lb.Items.Add(i ?? "");
            lb.Width = Math.Max(Width, Properties.PopupFormSize.Width);
            lb.Height = Math.Max(lb.ItemHeight * Math.Min(Math.Max(items.Count, 1), rows) + 4, Properties.PopupFormSize.Height);
            if (selected >= 0 && selected < lb.Items.Count) lb.SelectedIndex = selected;
            lb.MouseClick += (s, e) => { if (lb.IndexFromPoint(e.Location) >= 0) ClosePopup(); };
            lb.KeyDown += (s, e) => { if (e.KeyCode == Keys.Enter) ClosePopup(); };
            return lb;
        }
    }

    public class ComboBoxEdit : PopupBaseEdit
    {
        ListBox list;
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemComboBox();
        public new RepositoryItemComboBox Properties => (RepositoryItemComboBox)base.Properties;
        protected virtual IList ItemList => Properties.Items;
        protected virtual object ItemValue(int i) => ItemList[i];
        public virtual int SelectedIndex
        {
            get { var l = ItemList; for (int i = 0; i < l.Count; i++) if (ListHelper.Same(ItemValue(i), EditValue)) return i; return -1; }
            set { var l = ItemList; var old = SelectedIndex; ChangeEditValue(value >= 0 && value < l.Count ? ItemValue(value) : null, false); if (old != SelectedIndex) RaiseSelected(); }
        }
        // A value typed or set that no item holds is still the combo box's value (an image combo box has no item then).
        public object SelectedItem { get { var i = SelectedIndex; return i >= 0 ? ItemList[i] : this is ImageComboBoxEdit ? null : EditValue; } set => SelectedIndex = ItemList.IndexOf(value); }
        protected virtual void RaiseSelected() => Properties.RaiseSelectedIndexChanged(this);
        // an item picked in the drop-down is a change of the selected index, as a key or typed text is
        protected override void AcceptPopupValue(object value) { var old = SelectedIndex; base.AcceptPopupValue(value); if (old != SelectedIndex) RaiseSelected(); }
        protected override Control CreatePopupContent() => list = MakeList(ItemList, SelectedIndex, Properties.DropDownRows);
        protected override bool PopupKey(Keys key)
        {
            if (key != Keys.Up && key != Keys.Down) return base.PopupKey(key);
            var i = list.SelectedIndex + (key == Keys.Down ? 1 : -1); if (i >= 0 && i < list.Items.Count) list.SelectedIndex = i;
            return true;
        }
        protected internal override object PopupResult() => list != null && list.SelectedIndex >= 0 ? ItemValue(list.SelectedIndex) : EditValue;
        protected override void OnBoxTextChanged()
        {
            if (Properties.TextEditStyle != TextEditStyles.Standard) return;
            var old = SelectedIndex; base.OnBoxTextChanged(); if (old != SelectedIndex) RaiseSelected();
        }
        public override object EditValue
        {
            get => base.EditValue;
            set { var old = SelectedIndex; base.EditValue = value; if (old != SelectedIndex) RaiseSelected(); }
        }
        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.Handled || IsPopupOpen || Properties.ReadOnly) return;
            var n = ItemList.Count;
            if (e.KeyCode == Keys.Down && !e.Alt && SelectedIndex < n - 1) { SelectedIndex++; e.Handled = true; }
            else if (e.KeyCode == Keys.Up && SelectedIndex > 0) { SelectedIndex--; e.Handled = true; }
        }
        public event EventHandler SelectedIndexChanged { add => Properties.SelectedIndexChanged += value; remove => Properties.SelectedIndexChanged -= value; }
        public event EventHandler SelectedValueChanged { add => Properties.SelectedValueChanged += value; remove => Properties.SelectedValueChanged -= value; }
    }

    public class MRUEdit : ComboBoxEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemMRUEdit();
        public new RepositoryItemMRUEdit Properties => (RepositoryItemMRUEdit)base.Properties;
        // the text it takes (validated as the focus leaves, or on Enter) goes to the top of its list, once; the list keeps at
        // most MaxItemCount items
        protected override void OnValidated(EventArgs e)
        {
            base.OnValidated(e);
            var t = Text; if (!IsModified || t.Length == 0) return;
            IsModified = false;
            var items = Properties.Items;
            for (int i = items.Count - 1; i >= 0; i--) if (Convert.ToString(items[i]) == t) items.RemoveAt(i);
            items.Insert(0, t);
            while (Properties.MaxItemCount > 0 && items.Count > Properties.MaxItemCount) items.RemoveAt(items.Count - 1);
        }
        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (!e.Handled && e.KeyCode == Keys.Enter && Properties.ValidateOnEnterKey) DoValidate();
        }
    }

    public class ImageComboBoxEdit : ComboBoxEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemImageComboBox();
        public new RepositoryItemImageComboBox Properties => (RepositoryItemImageComboBox)base.Properties;
        protected override IList ItemList => Properties.Items;
        protected override object ItemValue(int i) => Properties.Items[i].Value;
        public object Value { get => EditValue; set => EditValue = value; }
        // its value is one of its items' values however it is picked: text in its box takes the value of the item it names (an
        // item's text is no value of the editor's), and text that names no item leaves the value as it was
        protected override void OnBoxTextChanged()
        {
            if (Properties.TextEditStyle != TextEditStyles.Standard) return;
            foreach (var i in Properties.Items)
                if (string.Equals(i.Description, box.Text, StringComparison.CurrentCultureIgnoreCase)) { var old = SelectedIndex; ChangeEditValue(i.Value, true); if (old != SelectedIndex) RaiseSelected(); return; }
        }
    }


    public class LookUpEditBase : PopupBaseEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemLookUpEditBase();
        public new RepositoryItemLookUpEditBase Properties => (RepositoryItemLookUpEditBase)base.Properties;
        protected override Control CreatePopupContent() => null;
        // a lookup shows the display text of its key, also while it has the focus
        protected override bool ShowRawWhileFocused => false;
        public object GetSelectedDataRow() => Properties.GetDataSourceRowByKeyValue(EditValue);
        public int ItemIndex { get => Properties.GetIndexByKeyValue(EditValue); set => ChangeEditValue(value < 0 ? null : Properties.GetDataSourceValue(Properties.ValueMember, value), false); }
        public override string Text
        {
            get => base.Text;
            set { var key = string.IsNullOrEmpty(value) ? null : Properties.GetKeyValueByDisplayValue(value); EditValue = key ?? (string.IsNullOrEmpty(value) ? null : value); }
        }
        public string AutoSearchText { get; set; } = "";
        protected override void OnBoxTextChanged()
        {
            if (Properties.TextEditStyle != TextEditStyles.Standard || !box.Focused) return;
            AutoSearchText = box.Text;
            CheckAutoSearchText(false);
        }
        protected virtual void CheckAutoSearchText(bool emptyAutoSearchText) { if (emptyAutoSearchText) AutoSearchText = ""; }
        // a key typed into a lookup whose text box takes no typing searches its list (KeySearch): the entry the typed text finds
        // is chosen (a key that finds none is dropped), shown in the open list, which the first key opens under ImmediatePopup;
        // a space before any text is no search (it opens the list)
        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            if (e.Handled || Properties.TextEditStyle != TextEditStyles.DisableTextEditor || Properties.ReadOnly || char.IsControl(e.KeyChar) || AutoSearchText.Length == 0 && e.KeyChar == ' ') return;
            e.Handled = true;
            var i = KeySearch(AutoSearchText + e.KeyChar);
            if (i < 0) return;
            AutoSearchText += e.KeyChar; picked = false;
            ChangeEditValue(Properties.GetDataSourceValue(Properties.ValueMember, i), true);
            CheckAutoSearchText(false);
            if (IsPopupOpen) FocusItem(i); else if (Properties.ImmediatePopup) ShowPopup();
        }
        protected virtual void FocusItem(int i) { }
        internal virtual int KeySearch(string text) => FindItem(text, 0);
        protected virtual int FindItem(string text, int startIndex)
        {
            var l = Properties.List; if (l == null || text == null) return -1;
            for (int i = Math.Max(0, startIndex); i < l.Count; i++) if (Convert.ToString(ListHelper.Value(l[i], Properties.DisplayMember)).StartsWith(text, StringComparison.CurrentCultureIgnoreCase)) return i;
            return -1;
        }
        protected override void OnLeave(EventArgs e) { AcceptText(); CheckAutoSearchText(true); base.OnLeave(e); }
        protected override void OnValidating(CancelEventArgs e) { AcceptText(); base.OnValidating(e); }
        internal bool picked;   // a row chosen in the open list (a click, the arrow keys)
        // text typed into the box while no row was chosen in the list: the list closes with it, as the editor's validation takes it
        internal bool TakeTypedText()
        {
            if (picked || Properties.TextEditStyle != TextEditStyles.Standard || Properties.ReadOnly || box.Text == DisplayText) return false;
            AcceptText(); return true;
        }
        void AcceptText()
        {
            if (Properties.TextEditStyle != TextEditStyles.Standard || Properties.ReadOnly || box.Text == DisplayText) return;
            var t = box.Text;
            if (t.Length == 0) { ChangeEditValue(null, true); return; }
            var key = Properties.GetKeyValueByDisplayValue(t);
            if (key == null) { var i = FindItem(t, 0); if (i >= 0 && Convert.ToString(ListHelper.Value(Properties.List[i], Properties.DisplayMember)).Equals(t, StringComparison.CurrentCultureIgnoreCase)) key = Properties.GetDataSourceValue(Properties.ValueMember, i); }
            if (key == null && Properties.RaiseProcessNewValue(this, new ProcessNewValueEventArgs(t))) key = Properties.GetKeyValueByDisplayValue(t);
            if (key != null) ChangeEditValue(key, true); else UpdateDisplay();
        }
        public event ProcessNewValueEventHandler ProcessNewValue { add => Properties.ProcessNewValue += value; remove => Properties.ProcessNewValue -= value; }
    }

    public class LookUpEdit : LookUpEditBase
    {
        ListView view;
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemLookUpEdit();
        public new RepositoryItemLookUpEdit Properties => (RepositoryItemLookUpEdit)base.Properties;
        protected override Popup.PopupBaseForm CreatePopupForm() => new Popup.PopupLookUpEditForm(this);
        protected override Control CreatePopupContent()
        {
            var p = Properties; var l = p.List ?? new ArrayList();
            var cols = new List<string>(); var caps = new List<string>();
            foreach (var c in p.Columns) if (c.Visible) { cols.Add(c.FieldName); caps.Add(c.Caption); }
            if (cols.Count == 0) { cols.Add(p.DisplayMember); caps.Add(p.DisplayMember); }
            view = new ListView { View = View.Details, FullRowSelect = true, HideSelection = false, MultiSelect = false, GridLines = p.ShowLines,
                HeaderStyle = p.ShowHeader ? ColumnHeaderStyle.Nonclickable : ColumnHeaderStyle.None, Font = Font };
            var w = Math.Max(Width, Math.Max(p.PopupWidth, p.PopupFormSize.Width));
            for (int i = 0; i < cols.Count; i++) view.Columns.Add(caps[i], Math.Max(40, (w - 4) / cols.Count));
            var sel = ItemIndex;
            for (int r = 0; r < l.Count; r++)
            {
                var it = new ListViewItem(Convert.ToString(ListHelper.Value(l[r], cols[0]))) { Tag = r };
                for (int i = 1; i < cols.Count; i++) it.SubItems.Add(Convert.ToString(ListHelper.Value(l[r], cols[i])));
                view.Items.Add(it);
                if (r == sel) it.Selected = it.Focused = true;
            }
            view.Size = new Size(w, Math.Max(Math.Min(l.Count, p.DropDownRows) * (Font.Height + 4) + (p.ShowHeader ? 26 : 6), 40));
            picked = false; view.MouseDown += (s, e) => picked = true;
            view.MouseClick += (s, e) => ClosePopup();
            view.KeyDown += (s, e) => { if (e.KeyCode == Keys.Enter) ClosePopup(); else if (e.KeyCode == Keys.Escape) CancelPopup(); };
            return view;
        }
        protected override bool PopupKey(Keys key)
        {
            if (key != Keys.Up && key != Keys.Down) return base.PopupKey(key);
            var i = (view.SelectedIndices.Count > 0 ? view.SelectedIndices[0] : -1) + (key == Keys.Down ? 1 : -1);
            if (i >= 0 && i < view.Items.Count) { view.Items[i].Selected = view.Items[i].Focused = true; view.Items[i].EnsureVisible(); }
            picked = true; return true;
        }
        protected override void FocusItem(int i) { view.Items[i].Selected = view.Items[i].Focused = true; view.Items[i].EnsureVisible(); }
        protected internal override object PopupResult() => TakeTypedText() ? EditValue : view != null && view.SelectedItems.Count > 0 ? Properties.GetDataSourceValue(Properties.ValueMember, (int)view.SelectedItems[0].Tag) : EditValue;
    }

    public class DateEdit : PopupBaseEdit
    {
        MonthCalendar cal;
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemDateEdit();
        public new RepositoryItemDateEdit Properties => (RepositoryItemDateEdit)base.Properties;
        public DateTime DateTime { get => EditValue is DateTime d ? d : DateTime.MinValue; set => EditValue = value; }
        protected override Control CreatePopupContent()
        {
            // In this stub the drop-down is a plain WinForms MonthCalendar that closes when a day
            // is picked. The DevExpress DateEdit drop-down is its own calendar control, which also
            // has Today and Clear buttons.
            cal = new MonthCalendar { MaxSelectionCount = 1 };
            // Mono makes a day cell Font.Height high and libgdiplus draws no line taller than its box: no day showed
            while (TextRenderer.MeasureText("30", cal.Font).Height > cal.Font.Height && cal.Font.Size > 6) cal.Font = new Font(cal.Font.FontFamily, cal.Font.Size - 0.25f, cal.Font.Style);
            if (EditValue is DateTime d && d > cal.MinDate && d < cal.MaxDate) cal.SetDate(d);
            cal.DateSelected += (s, e) => ClosePopup();
            cal.KeyDown += (s, e) => { if (e.KeyCode == Keys.Escape) CancelPopup(); };
            return cal;
        }
        protected internal override object PopupResult()
        {
            var d = cal.SelectionStart.Date;
            return EditValue is DateTime old ? d + old.TimeOfDay : d;
        }
        protected override void OnBoxTextChanged() { }
        protected override void OnLeave(EventArgs e) { Parse(); base.OnLeave(e); }
        protected override void OnValidating(CancelEventArgs e) { Parse(); base.OnValidating(e); }
        void Parse()
        {
            if (box.Text == DisplayText || Properties.ReadOnly) return;
            if (box.Text.Trim().Length == 0) ChangeEditValue(null, true);
            else if (DateTime.TryParse(box.Text, out var d)) ChangeEditValue(d, true);
            else UpdateDisplay();
        }
    }

    public class BaseSpinEdit : ButtonEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemBaseSpinEdit();
        protected override void OnButtonClick(ButtonPressedEventArgs e)
        {
            base.OnButtonClick(e);
            if (Properties.ReadOnly) return;
            var k = e.Button.Kind;
            if (k == ButtonPredefines.SpinUp) Spin(true); else if (k == ButtonPredefines.SpinDown) Spin(false); else if (e.Button.Index == 0 && k == ButtonPredefines.Ellipsis) Spin(upperHalf);
        }
        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.Handled || Properties.ReadOnly) return;
            if (e.KeyCode == Keys.Up) { Spin(true); e.Handled = true; } else if (e.KeyCode == Keys.Down) { Spin(false); e.Handled = true; }
        }
        protected virtual void Spin(bool up) { }
    }

    public class SpinEdit : BaseSpinEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemSpinEdit();
        public new RepositoryItemSpinEdit Properties => (RepositoryItemSpinEdit)base.Properties;
        public decimal Value
        {
            get { try { return EditValue == null || EditValue is DBNull ? 0m : Convert.ToDecimal(EditValue); } catch { return 0m; } }
            set => EditValue = Limit(value);
        }
        decimal Limit(decimal v)
        {
            var p = Properties;
            if (!p.IsFloatValue) v = Math.Round(v);
            if (p.MaxValue > p.MinValue || (p.MaxValue == p.MinValue && p.MaxValue != 0)) v = Math.Max(p.MinValue, Math.Min(p.MaxValue, v));
            return v;
        }
        protected override void Spin(bool up) => ChangeEditValue(Limit(Value + (up ? Properties.Increment : -Properties.Increment)), true);
        bool typing;
        // the value follows the text being typed, which stays as typed (the box shows the formatted value once left)
        protected override void OnBoxTextChanged()
        {
            typing = true;
            try
            {
                if (decimal.TryParse(box.Text, out var d)) ChangeEditValue(d, true);
                else if (box.Text.Trim().Length == 0) ChangeEditValue(0m, true);
            }
            finally { typing = false; }
        }
        protected override void UpdateDisplay() { if (!typing) base.UpdateDisplay(); }
        protected override void OnLeave(EventArgs e) { ChangeEditValue(Limit(Value), true); base.OnLeave(e); }
        public event EventHandler ValueChanged { add => Properties.EditValueChanged += value; remove => Properties.EditValueChanged -= value; }
    }

    public class TimeEdit : BaseSpinEdit
    {
        public TimeEdit() { base.EditValue = DateTime.Today; }
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemTimeEdit();
        public new RepositoryItemTimeEdit Properties => (RepositoryItemTimeEdit)base.Properties;
        public DateTime Time { get => EditValue is DateTime d ? d : (EditValue is TimeSpan t ? DateTime.Today + t : DateTime.MinValue); set => EditValue = value; }
        public override string DisplayText => EditValue is DateTime d ? d.ToString(Properties.Mask.EditMask.Length > 0 ? Properties.Mask.EditMask : "HH:mm:ss") : base.DisplayText;
        /// <summary>
        /// Each spin here moves the time by one minute, wherever the caret is. The DevExpress
        /// TimeEdit spins the part of the time under the caret, such as the hours, minutes or
        /// seconds.
        /// </summary>
        protected override void Spin(bool up) => ChangeEditValue(Time.AddMinutes(up ? 1 : -1), true);
        protected override void OnBoxTextChanged() { }
        protected override void OnLeave(EventArgs e)
        {
            if (box.Text != DisplayText && DateTime.TryParse(box.Text, out var d)) ChangeEditValue(Time.Date + d.TimeOfDay, true);
            base.OnLeave(e);
        }
    }

    public class MemoEdit : TextEdit
    {
        protected override TextBox CreateBox() => new TextBox { Multiline = true, ScrollBars = ScrollBars.Vertical, AcceptsReturn = true, WordWrap = true };
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemMemoEdit();
        public new RepositoryItemMemoEdit Properties => (RepositoryItemMemoEdit)base.Properties;
        protected internal override void OnPropertiesChanged()
        {
            base.OnPropertiesChanged();
            if (box == null) return;
            box.ScrollBars = Properties.ScrollBars; box.WordWrap = Properties.WordWrap;
        }
        protected override DevExpress.XtraEditors.ViewInfo.BaseEditViewInfo CreateViewInfo() => new DevExpress.XtraEditors.ViewInfo.MemoEditViewInfo(this) { EditValue = EditValue };
        public bool UseOptimizedRendering { get; set; }
        public string[] Lines { get => box.Lines; set => EditValue = string.Join(Environment.NewLine, value); }
        // Mono leaves the docked multi-line box one line high until a layout runs
        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); PerformLayout(); }
        protected override void OnVisibleChanged(EventArgs e) { base.OnVisibleChanged(e); PerformLayout(); }
    }


    public class HyperLinkEdit : ButtonEdit
    {
        public HyperLinkEdit()
        {
            box.ForeColor = Color.Blue; box.Font = new Font(box.Font, FontStyle.Underline); box.Cursor = Cursors.Hand; box.ReadOnly = true;
            box.Click += (s, e) => ShowBrowser();
            box.KeyDown += (s, e) => { if (Properties.StartKey != null && e.KeyCode == Properties.StartKey.Key && e.KeyCode != Keys.None) ShowBrowser(); };
        }
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemHyperLinkEdit();
        public new RepositoryItemHyperLinkEdit Properties => (RepositoryItemHyperLinkEdit)base.Properties;
        protected internal override void OnPropertiesChanged() { base.OnPropertiesChanged(); if (box != null) box.ReadOnly = true; }
        public void ShowBrowser()
        {
            if (!Enabled) return;
            var e = new OpenLinkEventArgs(EditValue ?? Text);
            if (Properties.RaiseOpenLink(this, e)) return;
            try { if (e.EditValue != null && e.EditValue.ToString().Length > 0) System.Diagnostics.Process.Start(e.EditValue.ToString()); } catch { }
        }
        public event OpenLinkEventHandler OpenLink { add => Properties.OpenLink += value; remove => Properties.OpenLink -= value; }
    }

    public class BaseCheckEdit : BaseEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemCheckEdit();
    }

    public class CheckEdit : BaseCheckEdit
    {
        readonly CheckBox check;
        bool syncing;
        public CheckEdit()
        {
            check = new CheckBox { Dock = DockStyle.Fill, AutoSize = false, BackColor = Color.Transparent };
            check.CheckStateChanged += (s, e) => { if (!syncing) CheckState = check.CheckState; };
            Forward(check);
            Controls.Add(check);
            base.EditValue = false;
            OnPropertiesChanged();
        }
        public new RepositoryItemCheckEdit Properties => (RepositoryItemCheckEdit)base.Properties;
        public bool Checked { get => CheckState == CheckState.Checked; set => CheckState = value ? CheckState.Checked : CheckState.Unchecked; }
        public CheckState CheckState
        {
            get => Properties.StateOf(EditValue);
            set
            {
                var p = Properties;
                object v = value == CheckState.Checked ? p.ValueChecked : value == CheckState.Unchecked ? p.ValueUnchecked : p.ValueGrayed;
                var old = CheckState;
                ChangeEditValue(v, true);
                if (old != CheckState) p.RaiseCheckedChanged(this);
            }
        }
        public override object EditValue
        {
            get => base.EditValue;
            set { var old = CheckState; base.EditValue = value; if (old != CheckState) Properties.RaiseCheckedChanged(this); }
        }
        public override string Text { get => Properties.Caption ?? ""; set => Properties.Caption = value; }
        protected override void UpdateDisplay()
        {
            if (check == null) return;
            syncing = true; check.ThreeState = Properties.AllowGrayed; check.CheckState = CheckState; syncing = false;
        }
        protected internal override void OnPropertiesChanged()
        {
            if (check == null) return;
            check.Text = Properties.Caption; check.AutoCheck = !Properties.ReadOnly;
            check.CheckAlign = Properties.GlyphAlignment == HorzAlignment.Far ? ContentAlignment.MiddleRight : Properties.GlyphAlignment == HorzAlignment.Center ? ContentAlignment.MiddleCenter : ContentAlignment.MiddleLeft;
            UpdateDisplay();
        }
        protected override void FocusInner() => check.Focus();
        protected override void OnForeColorChanged(EventArgs e) { base.OnForeColorChanged(e); check.ForeColor = ForeColor; }
        protected override void OnFontChanged(EventArgs e) { base.OnFontChanged(e); check.Font = Font; }
        public event EventHandler CheckedChanged { add => Properties.CheckedChanged += value; remove => Properties.CheckedChanged -= value; }
        public event EventHandler CheckStateChanged { add => Properties.CheckStateChanged += value; remove => Properties.CheckStateChanged -= value; }
    }

    public class RadioGroup : BaseEdit
    {
        readonly List<RadioButton> radios = new List<RadioButton>();
        bool syncing;
        public RadioGroup() { OnPropertiesChanged(); }
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemRadioGroup();
        public new RepositoryItemRadioGroup Properties => (RepositoryItemRadioGroup)base.Properties;
        public int SelectedIndex
        {
            get => Properties.Items.GetItemIndexByValue(EditValue);
            set => EditValue = value >= 0 && value < Properties.Items.Count ? Properties.Items[value].Value : null;
        }
        public override object EditValue
        {
            get => base.EditValue;
            set { var old = SelectedIndex; base.EditValue = value; if (old != SelectedIndex) Properties.RaiseSelectedIndexChanged(this); }
        }
        protected internal override void OnPropertiesChanged()
        {
            if (radios == null) return;
            SuspendLayout();
            foreach (var r in radios) { Controls.Remove(r); r.Dispose(); }
            radios.Clear();
            var items = Properties.Items;
            for (int i = 0; i < items.Count; i++)
            {
                int idx = i;
                var r = new RadioButton { Text = items[i].Description, Enabled = items[i].Enabled, Visible = items[i].Visible, AutoSize = false, AutoCheck = !Properties.ReadOnly, BackColor = Color.Transparent, Font = Font, ForeColor = ForeColor };
                r.CheckedChanged += (s, e) => { if (!syncing && r.Checked) { var old = SelectedIndex; ChangeEditValue(Properties.Items[idx].Value, true); if (old != SelectedIndex) Properties.RaiseSelectedIndexChanged(this); } };
                Forward(r);
                radios.Add(r); Controls.Add(r);
            }
            ResumeLayout(false);
            LayoutRadios(); UpdateDisplay();
        }
        protected override void OnSizeChanged(EventArgs e) { base.OnSizeChanged(e); LayoutRadios(); }
        void LayoutRadios()
        {
            if (radios == null || radios.Count == 0) return;
            int n = radios.Count, cols = Properties.Columns > 0 ? Properties.Columns : n;
            int rowsN = (n + cols - 1) / cols;
            int w = Math.Max(1, (ClientSize.Width - 4) / cols), h = Math.Max(1, (ClientSize.Height - 4) / rowsN);
            if (Properties.Columns == 0 && ClientSize.Height >= 2 * 22 * n / 2 && ClientSize.Width < 2 * ClientSize.Height) { cols = 1; rowsN = n; w = ClientSize.Width - 4; h = Math.Max(1, (ClientSize.Height - 4) / n); }
            for (int i = 0; i < n; i++) radios[i].Bounds = new Rectangle(2 + (i % cols) * w, 2 + (i / cols) * h, w, h);
        }
        protected override void UpdateDisplay()
        {
            if (radios == null) return;
            syncing = true; var s = SelectedIndex;
            for (int i = 0; i < radios.Count; i++) radios[i].Checked = i == s;
            syncing = false;
        }
        protected override void FocusInner() { var s = SelectedIndex; if (s >= 0 && s < radios.Count) radios[s].Focus(); else if (radios.Count > 0) radios[0].Focus(); }
        public event EventHandler SelectedIndexChanged { add => Properties.SelectedIndexChanged += value; remove => Properties.SelectedIndexChanged -= value; }
    }

    public class PictureEdit : BaseEdit
    {
        readonly PictureBox pic;
        public PictureEdit()
        {
            pic = new PictureBox { Dock = DockStyle.Fill, SizeMode = PictureBoxSizeMode.Zoom, BackColor = Color.Transparent };
            Forward(pic);
            Controls.Add(pic);
            OnPropertiesChanged();
        }
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemPictureEdit();
        public new RepositoryItemPictureEdit Properties => (RepositoryItemPictureEdit)base.Properties;
        public Image Image
        {
            get => EditValue as Image ?? (EditValue is byte[] b && b.Length > 0 ? Image.FromStream(new System.IO.MemoryStream(b)) : null);
            set => EditValue = value;
        }
        protected override void UpdateDisplay() { if (pic != null) pic.Image = Image; }
        protected internal override void OnPropertiesChanged()
        {
            if (pic == null) return;
            switch (Properties.SizeMode)
            {
                case PictureSizeMode.Clip: pic.SizeMode = PictureBoxSizeMode.Normal; break;
                case PictureSizeMode.Stretch: case PictureSizeMode.StretchHorizontal: case PictureSizeMode.StretchVertical: pic.SizeMode = PictureBoxSizeMode.StretchImage; break;
                case PictureSizeMode.Squeeze: pic.SizeMode = Image != null && Image.Width <= pic.Width && Image.Height <= pic.Height ? PictureBoxSizeMode.CenterImage : PictureBoxSizeMode.Zoom; break;
                default: pic.SizeMode = PictureBoxSizeMode.Zoom; break;
            }
            UpdateDisplay();
        }
        public void LoadImage()
        {
            using (var d = new OpenFileDialog { Filter = "Images|*.bmp;*.jpg;*.jpeg;*.png;*.gif;*.tif;*.tiff;*.ico|All files|*.*" })
                if (d.ShowDialog(this) == DialogResult.OK) Image = Image.FromFile(d.FileName);
        }
    }

    public class PopupContainerEdit : PopupBaseEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemPopupContainerEdit();
        public new RepositoryItemPopupContainerEdit Properties => (RepositoryItemPopupContainerEdit)base.Properties;
        protected internal override bool AcceptOnOutsideClick => true;
        protected override Popup.PopupBaseForm CreatePopupForm() => new Popup.PopupContainerForm(this);
        protected override Control CreatePopupContent()
        {
            var c = Properties.PopupControl;
            if (c == null) return null;
            c.Parent?.Controls.Remove(c); c.Visible = true;
            return c;
        }
        protected internal override object PopupResult() => Properties.RaiseQueryResultValue(this, EditValue);
        // the popup control has the keyboard focus while it is open (its grid takes the keys), as on the real control
        public override void ShowPopup() { base.ShowPopup(); if (IsPopupOpen && Properties.PopupControl?.SelectNextControl(null, true, true, true, false) == true) ((Form)PopupWindow).ActiveControl.Focus(); }
        public event QueryResultValueEventHandler QueryResultValue { add => Properties.QueryResultValue += value; remove => Properties.QueryResultValue -= value; }
    }

    public class CheckedComboBoxEdit : PopupContainerEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemCheckedComboBoxEdit();
        public new RepositoryItemCheckedComboBoxEdit Properties => (RepositoryItemCheckedComboBoxEdit)base.Properties;
        protected internal override bool AcceptOnOutsideClick => true;
        // the box shows the checked items' texts, also while it has the focus
        protected override bool ShowRawWhileFocused => false;
        protected override Popup.PopupBaseForm CreatePopupForm() => new Popup.CheckedPopupContainerForm(this);
        protected override Control CreatePopupContent()
        {
            var list = new CheckedListBoxControl { Dock = DockStyle.Fill, Font = Font };
            foreach (var i in Properties.Items) list.Items.Add(i);
            var h = Math.Max(list.ItemHeight * Math.Min(Math.Max(list.Items.Count, 1), Math.Max(Properties.DropDownRows, 7)) + 6, 40);
            list.ItemCheck += (s, e) => Properties.RaiseItemCheck(this, e);
            list.KeyDown += (s, e) => { if (e.KeyCode == Keys.Enter) ClosePopup(); };
            var panel = new PopupContainerControl { Size = new Size(Math.Max(Width, Properties.PopupFormSize.Width), h), BorderStyle = BorderStyles.NoBorder };
            panel.Controls.Add(list);
            return panel;
        }
        protected internal override object PopupResult() => CheckedValues();
        object CheckedValues()
        {
            var l = new List<string>();
            foreach (var i in Properties.Items) if (i.CheckState == CheckState.Checked) l.Add(Convert.ToString(i.Value));
            return string.Join(Properties.SeparatorChar + " ", l);
        }
        public override string DisplayText => Properties.GetDisplayText(EditValue);
        public void SetEditValue(object value)
        {
            var parts = new HashSet<string>();
            foreach (var s in Convert.ToString(value).Split(Properties.SeparatorChar)) if (s.Trim().Length > 0) parts.Add(s.Trim());
            foreach (var i in Properties.Items) i.CheckState = parts.Contains(Convert.ToString(i.Value).Trim()) ? CheckState.Checked : CheckState.Unchecked;
            ChangeEditValue(CheckedValues(), false);
        }
        public override object EditValue { get => base.EditValue; set => SetEditValue(value); }
        public void RefreshEditValue() => ChangeEditValue(CheckedValues(), false);
        public void CheckAll() { foreach (var i in Properties.Items) i.CheckState = CheckState.Checked; RefreshEditValue(); }
        public void SetItemChecked(int index, bool value) { Properties.Items[index].CheckState = value ? CheckState.Checked : CheckState.Unchecked; RefreshEditValue(); }
        public event ItemCheckEventHandler ItemCheck { add => Properties.ItemCheck += value; remove => Properties.ItemCheck -= value; }
    }

    public class ColorEdit : PopupBaseEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemColorEdit();
        public new RepositoryItemColorEdit Properties => (RepositoryItemColorEdit)base.Properties;
        public Color Color { get => EditValue is Color c ? c : (EditValue is int i ? Color.FromArgb(i) : Color.Empty); set => EditValue = value; }
        /// <summary>
        /// In this stub, opening the editor shows a modal WinForms ColorDialog and writes the
        /// chosen colour at once. It then returns null, so no drop-down ever opens and Popup and
        /// CloseUp are never raised. DevExpress ColorEdit, which ColorPickEdit also inherits here,
        /// opens a drop-down colour palette instead.
        /// </summary>
        protected override Control CreatePopupContent()
        {
            using (var d = new ColorDialog { Color = Color, FullOpen = true })
                if (d.ShowDialog(this) == DialogResult.OK) Color = d.Color;
            return null;
        }
    }
    public class ColorPickEdit : ColorEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemColorPickEdit();
        public new RepositoryItemColorPickEdit Properties => (RepositoryItemColorPickEdit)base.Properties;
    }

    public class TrackBarControl : BaseEdit
    {
        protected readonly TrackBar bar;
        public TrackBarControl()
        {
            bar = new TrackBar { Dock = DockStyle.Fill, AutoSize = false };
            bar.ValueChanged += (s, e) => { if (!Equals(EditValue, bar.Value)) { ChangeEditValue(bar.Value, true); Properties.RaiseValueChanged(this); } };
            Forward(bar);
            Controls.Add(bar);
            base.EditValue = 0;
            OnPropertiesChanged();
        }
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemTrackBar();
        public new RepositoryItemTrackBar Properties => (RepositoryItemTrackBar)base.Properties;
        public int Value { get => EditValue == null || EditValue is DBNull ? 0 : Convert.ToInt32(EditValue); set => EditValue = value; }
        protected override void UpdateDisplay() { if (bar != null) bar.Value = Math.Max(bar.Minimum, Math.Min(bar.Maximum, Value)); }
        protected internal override void OnPropertiesChanged()
        {
            if (bar == null) return;
            var p = Properties;
            bar.Minimum = p.Minimum; bar.Maximum = Math.Max(p.Minimum, p.Maximum); bar.Orientation = p.Orientation;
            UpdateDisplay();
        }
        public event EventHandler ValueChanged { add => Properties.ValueChanged += value; remove => Properties.ValueChanged -= value; }
    }
    public class ZoomTrackBarControl : TrackBarControl
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemZoomTrackBar();
        public new RepositoryItemZoomTrackBar Properties => (RepositoryItemZoomTrackBar)base.Properties;
    }

    public class ProgressBarControl : BaseEdit
    {
        readonly ProgressBar bar;
        public ProgressBarControl()
        {
            bar = new ProgressBar { Dock = DockStyle.Fill };
            Controls.Add(bar); base.EditValue = 0; OnPropertiesChanged();
        }
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemProgressBar();
        public new RepositoryItemProgressBar Properties => (RepositoryItemProgressBar)base.Properties;
        public int Position { get => EditValue == null || EditValue is DBNull ? 0 : Convert.ToInt32(EditValue); set => EditValue = value; }
        protected override void UpdateDisplay() { if (bar != null) { bar.Minimum = Properties.Minimum; bar.Maximum = Math.Max(Properties.Minimum, Properties.Maximum); bar.Value = Math.Max(bar.Minimum, Math.Min(bar.Maximum, Position)); } }
        protected internal override void OnPropertiesChanged() => UpdateDisplay();
    }

    public enum TokenEditMode { Default, Manual, TokenList }
    public enum TokenEditAutoHeightMode { Default, Expand, RestrictedExpand }
    public class TokenEditToken
    {
        public TokenEditToken() { }
        public TokenEditToken(string description) { Description = description; Value = description; }
        public TokenEditToken(string description, object value) { Description = description; Value = value; }
        public string Description { get; set; }
        public object Value { get; set; }
        public override string ToString() => Description;
    }
    public class TokenEditTokenCollection : System.Collections.ObjectModel.Collection<TokenEditToken>
    {
        public void AddRange(TokenEditToken[] tokens) { foreach (var t in tokens) Add(t); }
    }
    public class TokenEditSeparatorCollection : List<string> { public void AddRange(string[] separators) => base.AddRange(separators); }
    public class TokenEditTokenClickEventArgs : EventArgs
    {
        public TokenEditTokenClickEventArgs(string description, object value) { Description = description; Value = value; }
        public string Description { get; }
        public object Value { get; }
    }
    public delegate void TokenEditTokenClickEventHandler(object sender, TokenEditTokenClickEventArgs e);
    public class TokenEditTokenRemovedEventArgs : EventArgs
    {
        public TokenEditTokenRemovedEventArgs(TokenEditToken token) { Token = token; }
        public TokenEditToken Token { get; }
    }
    public delegate void TokenEditTokenRemovedEventHandler(object sender, TokenEditTokenRemovedEventArgs e);
    public class TokenEditValidateTokenEventArgs : EventArgs
    {
        public TokenEditValidateTokenEventArgs(string description) { Description = description; }
        public string Description { get; }
        public object Value { get; set; }
        public bool IsValid { get; set; } = true;
    }
    public delegate void TokenEditValidateTokenEventHandler(object sender, TokenEditValidateTokenEventArgs e);

    /// <summary>
    /// In this stub the tokens are shown as plain text in one TextBox and found by the caret
    /// position. DevExpress TokenEdit draws each token as a separate box.
    /// </summary>
    public class TokenEdit : TextEdit
    {
        public TokenEdit()
        {
            box.Click += (s, e) => { var t = TokenAtCaret(); if (t != null) Properties.RaiseTokenClick(this, new TokenEditTokenClickEventArgs(t.Description, t.Value)); };
            box.DoubleClick += (s, e) => { var t = TokenAtCaret(); if (t != null) Properties.RaiseTokenDoubleClick(this, new TokenEditTokenClickEventArgs(t.Description, t.Value)); };
        }
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemTokenEdit();
        // Content visibility lets VB code name its events as "Handles tkedit.Properties.TokenClick".
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemTokenEdit Properties => (RepositoryItemTokenEdit)base.Properties;
        protected override void OnBoxTextChanged() { }
        protected override bool ShowRawWhileFocused => false;
        protected override void OnLeave(EventArgs e) { AcceptTyped(); base.OnLeave(e); }
        void AcceptTyped()
        {
            var shown = DisplayText ?? "";
            if (box.Text == shown || !box.Text.StartsWith(shown)) { UpdateDisplay(); return; }
            var typed = box.Text.Substring(shown.Length).Trim(' ', ',');
            if (typed.Length == 0) { UpdateDisplay(); return; }
            var a = new TokenEditValidateTokenEventArgs(typed);
            Properties.RaiseValidateToken(this, a);
            if (a.IsValid && !GetTokenList().Exists(t => t.Description == typed))
            {
                var t = new TokenEditToken(typed, a.Value ?? typed);
                if (!Properties.Tokens.Contains(t)) Properties.Tokens.Add(t);
                var v = Convert.ToString(EditValue);
                ChangeEditValue(v.Length == 0 ? Convert.ToString(t.Value) : v + Properties.Separator + t.Value, true);
            }
            UpdateDisplay();
        }
        public List<TokenEditToken> GetTokenList() => Properties.TokensOf(EditValue);
        TokenEditToken TokenAtCaret()
        {
            int pos = box.SelectionStart, at = 0;
            foreach (var t in GetTokenList()) { var end = at + (t.Description ?? "").Length; if (pos >= at && pos <= end) return t; at = end + 2; }
            return null;
        }
        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.Handled || Properties.ReadOnly) return;
            if (e.KeyCode == Keys.Enter) { AcceptTyped(); e.Handled = true; return; }
            if ((e.KeyCode != Keys.Back && e.KeyCode != Keys.Delete) || box.SelectionStart > (DisplayText ?? "").Length) return;
            var t = TokenAtCaret();
            if (t == null) return;
            var rest = GetTokenList(); rest.Remove(t);
            ChangeEditValue(rest.Count == 0 ? null : string.Join(Properties.Separator, rest.ConvertAll(x => Convert.ToString(x.Value))), true);
            Properties.RaiseTokenRemoved(this, new TokenEditTokenRemovedEventArgs(t));
            e.Handled = true; e.SuppressKeyPress = true;
        }
        public event TokenEditTokenClickEventHandler TokenClick { add => Properties.TokenClick += value; remove => Properties.TokenClick -= value; }
        public event TokenEditTokenClickEventHandler TokenDoubleClick { add => Properties.TokenDoubleClick += value; remove => Properties.TokenDoubleClick -= value; }
        public event TokenEditTokenRemovedEventHandler TokenRemoved { add => Properties.TokenRemoved += value; remove => Properties.TokenRemoved -= value; }
        public event TokenEditValidateTokenEventHandler ValidateToken { add => Properties.ValidateToken += value; remove => Properties.ValidateToken -= value; }
    }
}

namespace DevExpress.Utils.Win
{
    public interface IPopupControl
    {
        Control PopupWindow { get; }
        void ShowPopup();
        void ClosePopup();
    }
}

namespace DevExpress.XtraEditors.Popup
{
    public class PopupBaseForm : Form
    {
        public PopupBaseForm(PopupBaseEdit ownerEdit)
        {
            OwnerEdit = ownerEdit; FormBorderStyle = FormBorderStyle.None; ShowInTaskbar = false; StartPosition = FormStartPosition.Manual; KeyPreview = true; TopMost = true;
        }
        public PopupBaseEdit OwnerEdit { get; }
        public virtual object ResultValue => OwnerEdit.PopupResult();
        protected override void OnKeyDown(KeyEventArgs e) { base.OnKeyDown(e); if (e.KeyCode == Keys.Escape) OwnerEdit.CancelPopup(); }
        protected override void OnDeactivate(EventArgs e)
        {
            base.OnDeactivate(e);
            // not when a drop-down opened from an editor in it takes the activation (the date popup's operator list, its calendar)
            if (OwnerEdit.IsPopupOpen && OwnerEdit.PopupWindow == this && !Array.Exists(OwnedForms, f => f is PopupBaseForm)) OwnerEdit.ClosePopup(OwnerEdit.AcceptOnOutsideClick ? DevExpress.XtraEditors.Controls.PopupCloseMode.Normal : DevExpress.XtraEditors.Controls.PopupCloseMode.Cancel);
        }
    }
    public class PopupLookUpEditForm : PopupBaseForm { public PopupLookUpEditForm(PopupBaseEdit ownerEdit) : base(ownerEdit) { } }
    public class PopupContainerForm : PopupBaseForm { public PopupContainerForm(PopupBaseEdit ownerEdit) : base(ownerEdit) { } }
    public class CheckedPopupContainerForm : PopupContainerForm { public CheckedPopupContainerForm(PopupBaseEdit ownerEdit) : base(ownerEdit) { } }
}
