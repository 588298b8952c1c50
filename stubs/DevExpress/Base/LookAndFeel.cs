// Stand-in for DevExpress's WinForms library: look-and-feel and skin holders (no skin painting here).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;

namespace DevExpress.LookAndFeel
{
    public enum LookAndFeelStyle { Flat, UltraFlat, Style3D, Office2003, Skin }

    public partial class UserLookAndFeel
    {
        public UserLookAndFeel() { }
        public UserLookAndFeel(object owner) { }
        public static UserLookAndFeel Default { get; } = new UserLookAndFeel();
        public string SkinName { get; set; } = "DevExpress Style";
        public LookAndFeelStyle Style { get; set; } = LookAndFeelStyle.Skin;
        public bool UseDefaultLookAndFeel { get; set; } = true;
        public bool UseWindowsXPTheme { get; set; }
        public UserLookAndFeel ActiveLookAndFeel => UseDefaultLookAndFeel && this != Default ? Default : this;
        public string ActiveSkinName => ActiveLookAndFeel.SkinName;
        public void SetSkinStyle(string skinName) { SkinName = skinName; Style = LookAndFeelStyle.Skin; UseDefaultLookAndFeel = false; }
        public void Assign(UserLookAndFeel source)
        {
            if (source == null) return;
            SkinName = source.SkinName; Style = source.Style; UseDefaultLookAndFeel = source.UseDefaultLookAndFeel; UseWindowsXPTheme = source.UseWindowsXPTheme;
        }
    }

    public static class LookAndFeelHelper
    {
        public static void ForceDefaultLookAndFeelChanged() { foreach (System.Windows.Forms.Form f in System.Windows.Forms.Application.OpenForms) f.Invalidate(true); }
    }

    public class DefaultLookAndFeel : Component
    {
        public DefaultLookAndFeel() { }
        public DefaultLookAndFeel(IContainer container) : this() { container?.Add(this); }
        public UserLookAndFeel LookAndFeel => UserLookAndFeel.Default;
    }
}

namespace DevExpress.Skins
{
    public class SkinColor
    {
        public Color BackColor { get; set; } = SystemColors.Control;
        public Color ForeColor { get; set; } = SystemColors.ControlText;
        public Color BackColor2 { get; set; } = SystemColors.Control;
        public Color GetBackColor() => BackColor;
        public Color GetBackColor2() => BackColor2;
        public Color GetForeColor() => ForeColor;
    }
    public class SkinElement
    {
        public SkinElement(string name) { ElementName = name; }
        public string ElementName { get; }
        public SkinColor Color { get; } = new SkinColor();
        public SkinPaddingEdges ContentMargins { get; } = new SkinPaddingEdges();
    }
    public class SkinPaddingEdges { public int Left { get; set; } public int Right { get; set; } public int Top { get; set; } public int Bottom { get; set; } }
    public class Skin
    {
        readonly Dictionary<string, SkinElement> elements = new Dictionary<string, SkinElement>();
        public Skin(string name) { Name = name; }
        public string Name { get; }
        public SkinElement this[string name] { get { if (!elements.TryGetValue(name, out var e)) elements[name] = e = new SkinElement(name); return e; } }
    }
    public class SkinContainer { public SkinContainer(string name) { SkinName = name; } public string SkinName { get; } }
    public class SkinContainerCollection : List<SkinContainer> { }
    public class SkinManager
    {
        public static SkinManager Default { get; } = new SkinManager();
        /// <summary>
        /// Only these three names are listed, and the list is fixed when the manager is created;
        /// DevExpress lists every skin that has been registered, including those the bonus and
        /// Office skin registrations add.
        /// </summary>
        public SkinContainerCollection Skins { get; } = new SkinContainerCollection { new SkinContainer("DevExpress Style"), new SkinContainer("DevExpress Dark Style"), new SkinContainer("WXI") };
        /// <summary>
        /// Does nothing here; in DevExpress it turns on skinning of form title bars and borders.
        /// </summary>
        public static void EnableFormSkins() { }
    }
    public static class CommonSkins
    {
        public const string SkinButton = "Button", SkinForm = "Form", SkinGroupPanelLeft = "GroupPanelLeft", SkinGroupPanel = "GroupPanel";
        static readonly Dictionary<string, Skin> skins = new Dictionary<string, Skin>();
        public static Skin GetSkin(DevExpress.LookAndFeel.UserLookAndFeel lookAndFeel)
        {
            var n = lookAndFeel?.ActiveSkinName ?? "";
            if (!skins.TryGetValue(n, out var s)) skins[n] = s = new Skin(n);
            return s;
        }
    }
}

namespace DevExpress.UserSkins
{
    /// <summary>
    /// Both Register methods do nothing here, so no extra skins exist; DevExpress registers its
    /// bonus and Office skins with the skin manager.
    /// </summary>
    public static class BonusSkins { public static void Register() { } }
    public static class OfficeSkins { public static void Register() { } }
}
