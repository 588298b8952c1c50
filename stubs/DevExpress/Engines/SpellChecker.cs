// Stand-in for DevExpress's WinForms library: the spell checker as a holder of its settings (no dictionaries here).
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Windows.Forms;

namespace DevExpress.XtraSpellChecker
{
    public enum SpellCheckMode { OnDemand, AsYouType }
    public class OptionsSpelling { }
    public class CheckAsYouTypeOptions { public bool CheckControlsInParentContainer { get; set; } }

    /// <summary>
    /// This stub only stores its settings and per-control values; unlike DevExpress's SpellChecker,
    /// it checks no spelling and shows no menus.
    /// </summary>
    public class SpellChecker : Component
    {
        readonly Dictionary<Control, bool> menus = new Dictionary<Control, bool>();
        readonly Dictionary<Control, OptionsSpelling> options = new Dictionary<Control, OptionsSpelling>();
        public SpellChecker() { }
        public SpellChecker(IContainer container) { container?.Add(this); }
        public CultureInfo Culture { get; set; } = CultureInfo.CurrentCulture;
        public SpellCheckMode SpellCheckMode { get; set; }
        public Control ParentContainer { get; set; }
        public CheckAsYouTypeOptions CheckAsYouTypeOptions { get; } = new CheckAsYouTypeOptions();
        public void SetShowSpellCheckMenu(Control control, bool value) { if (control != null) menus[control] = value; }
        public void SetSpellCheckerOptions(Control control, OptionsSpelling value) { if (control != null) options[control] = value; }
    }
}
