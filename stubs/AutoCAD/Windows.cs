// Stand-in for AutoCAD's ribbon library (Autodesk.Windows) and the two WPF types the add-in's ribbon code names
// (System.Windows.Controls.Orientation, System.Windows.Media.Imaging.BitmapImage), which Mono does not have
// (a plain stand-in: items are kept in lists, nothing is drawn).
using System.Collections.Generic;
using System.IO;
using System.Windows.Input;

namespace Autodesk.Windows
{
    public static class ComponentManager
    {
        public static RibbonControl Ribbon { get; set; }
    }
    public enum RibbonItemSize { Standard, Large }
    public class RibbonItem
    {
        public string Id { get; set; }
        public string Name { get; set; }
        public string Text { get; set; }
        public object ToolTip { get; set; }
        public bool IsToolTipEnabled { get; set; }
        public bool ShowText { get; set; }
        public bool IsEnabled { get; set; } = true;
        public RibbonItemSize Size { get; set; }
        public System.Windows.Media.Imaging.BitmapImage LargeImage { get; set; }
        public double Width { get; set; }
    }
    public class RibbonButton : RibbonItem
    {
        public System.Windows.Controls.Orientation Orientation { get; set; }
        public object CommandParameter { get; set; }
        public ICommand CommandHandler { get; set; }
    }
    public class RibbonGallery : RibbonItem
    {
        public List<RibbonItem> Items { get; } = new List<RibbonItem>();
    }
    public class RibbonSlider : RibbonItem { }
    public class RibbonPanelSource
    {
        public string Id { get; set; }
        public string Name { get; set; }
        public string Title { get; set; }
        public List<RibbonItem> Items { get; } = new List<RibbonItem>();
    }
    public class RibbonPanel
    {
        public RibbonPanelSource Source { get; set; }
    }
    public class RibbonTab
    {
        public string Id { get; set; }
        public string Title { get; set; }
        public bool IsActive { get; set; }
        public List<RibbonPanel> Panels { get; } = new List<RibbonPanel>();
    }
    public class RibbonControl
    {
        public List<RibbonTab> Tabs { get; } = new List<RibbonTab>();
    }
}

namespace System.Windows.Controls
{
    public enum Orientation { Horizontal, Vertical }
}

namespace System.Windows.Media.Imaging
{
    public class BitmapImage
    {
        public Stream StreamSource { get; set; }
        /// <summary>
        /// BeginInit and EndInit do nothing in this stub, so the stream set in StreamSource is
        /// never read or decoded, unlike WPF's BitmapImage, which loads the image from StreamSource
        /// at EndInit.
        /// </summary>
        public void BeginInit() { }
        public void EndInit() { }
    }
}
