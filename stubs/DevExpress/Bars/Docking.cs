// Stand-in for DevExpress's WinForms library: DockManager and DockPanel (panels docked to a form's side, with a caption).
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.XtraBars.Docking
{
    public enum DockingStyle { Float, Top, Bottom, Left, Right, Fill }
    public enum DockVisibility { Visible, Hidden, AutoHide }

    /// <summary>
    /// Only ShowCloseButton changes anything in this stub, where it shows or hides the caption's
    /// close button; the other options are merely stored, while DevExpress applies them to the
    /// caption buttons and to where the panel may dock or float.
    /// </summary>
    public class DockPanelOptions
    {
        internal DockPanel owner;
        bool close = true;
        public bool AllowFloating { get; set; } = true;
        public bool AllowDockBottom { get; set; } = true;
        public bool AllowDockFill { get; set; } = true;
        public bool AllowDockLeft { get; set; } = true;
        public bool AllowDockTop { get; set; } = true;
        public bool FloatOnDblClick { get; set; } = true;
        public bool ShowAutoHideButton { get; set; } = true;
        public bool ShowCloseButton { get => close; set { close = value; owner?.UpdateCaption(); } }
        public bool ShowMaximizeButton { get; set; } = true;
        public bool ShowMinimizeButton { get; set; } = true;
    }

    public class ControlContainer : Panel
    {
        public ControlContainer() { Dock = DockStyle.Fill; }
    }

    public class DockPanel : Panel
    {
        readonly Label caption = new Label { Dock = DockStyle.Top, Height = 22, TextAlign = ContentAlignment.MiddleLeft, BackColor = SystemColors.ActiveCaption, ForeColor = SystemColors.ActiveCaptionText };
        readonly Button close = new Button { Text = "×", Dock = DockStyle.Right, Width = 22, FlatStyle = FlatStyle.Flat };
        DockingStyle dock = DockingStyle.Float; DockVisibility visibility;
        public DockPanel()
        {
            Options = new DockPanelOptions { owner = this };
            close.FlatAppearance.BorderSize = 0;
            close.Click += (s, e) => Close();
            caption.Controls.Add(close);
            Controls.Add(caption);
        }
        public DockManager DockManager { get; internal set; }
        public DockPanelOptions Options { get; }
        public Guid ID { get; set; }
        public Size OriginalSize { get; set; }
        public DockingStyle SavedDock { get; set; }
        public int SavedIndex { get; set; }
        public ControlContainer ControlContainer { get { foreach (Control c in Controls) if (c is ControlContainer cc) return cc; return null; } }
        public override string Text { get => base.Text; set { base.Text = value; caption.Text = value; } }
        public new DockingStyle Dock
        {
            get => dock;
            set
            {
                dock = value;
                // DockingStyle.Float becomes DockStyle.None here, so a floating panel stays inside
                // the form at its own bounds, unlike DevExpress, which moves a floating panel into
                // a separate window.
                base.Dock = value == DockingStyle.Top ? DockStyle.Top : value == DockingStyle.Bottom ? DockStyle.Bottom : value == DockingStyle.Left ? DockStyle.Left : value == DockingStyle.Right ? DockStyle.Right : value == DockingStyle.Fill ? DockStyle.Fill : DockStyle.None;
            }
        }
        public DockVisibility Visibility
        {
            get => visibility;
            set
            {
                visibility = value;
                // AutoHide is treated as Visible in this stub, so the panel stays fully shown,
                // unlike DevExpress, where an auto-hidden panel collapses to a tab on the form's
                // edge.
                Visible = value != DockVisibility.Hidden;
                if (value != DockVisibility.Hidden) DockManager?.Attach(this);
            }
        }
        public new void Show() => Visibility = DockVisibility.Visible;
        public new void Hide() => Visibility = DockVisibility.Hidden;
        public void Close() => Visibility = DockVisibility.Hidden;
        internal void UpdateCaption() => close.Visible = Options.ShowCloseButton;
        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            if (e.Control is ControlContainer) { e.Control.Dock = DockStyle.Fill; e.Control.BringToFront(); }
        }
    }

    public class DockPanelCollection : CollectionBase
    {
        readonly DockManager manager;
        internal DockPanelCollection(DockManager m) { manager = m; }
        public DockPanel this[int i] => (DockPanel)List[i];
        public int Add(DockPanel p) { p.DockManager = manager; int i = List.Add(p); manager.Attach(p); return i; }
        public void AddRange(DockPanel[] panels) { foreach (var p in panels) Add(p); }
        public bool Contains(DockPanel p) => List.Contains(p);
    }

    public class DockManager : Component, ISupportInitialize
    {
        int init; ContainerControl form;
        public DockManager() { RootPanels = new DockPanelCollection(this); HiddenPanels = new DockPanelCollection(this); }
        public DockManager(IContainer container) : this() { container?.Add(this); }
        public ContainerControl Form { get => form; set { form = value; foreach (DockPanel p in RootPanels) Attach(p); foreach (DockPanel p in HiddenPanels) Attach(p); } }
        public DockPanelCollection RootPanels { get; }
        public DockPanelCollection HiddenPanels { get; }
        public System.Collections.Specialized.StringCollection TopZIndexControls { get; } = new System.Collections.Specialized.StringCollection();
        public DevExpress.Utils.Menu.IDXMenuManager MenuManager { get; set; }
        public object Images { get; set; }
        public void BeginInit() => init++;
        public void EndInit() { if (--init <= 0) { init = 0; Form = form; } }
        internal void Attach(DockPanel p)
        {
            p.DockManager = this;
            if (init > 0 || form == null || p.Parent != null) return;
            form.Controls.Add(p);
            int last = form.Controls.Count - 1;
            for (int i = form.Controls.Count - 1; i >= 0; i--)
            {
                var c = form.Controls[i];
                if (c != p && IsTop(c)) last = Math.Min(last, i);
            }
            form.Controls.SetChildIndex(p, last);
            p.Visible = p.Visibility != DockVisibility.Hidden;
        }
        bool IsTop(Control c) { foreach (string s in TopZIndexControls) if (c.GetType().FullName == s || c.GetType().BaseType?.FullName == s) return true; return false; }
    }
}
