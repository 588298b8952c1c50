// Stand-in for DevExpress's ASP.NET ribbon groups and items: a tab's groups of items (buttons) that the page enables
// or disables; a ribbon renders its items as buttons whose clicks run the page's client handler (CommandExecuted).
using System.Collections.ObjectModel;
using System.Web.UI;

namespace DevExpress.Web
{
    [ParseChildren(true)] public class RibbonGroup { public string Name { get; set; } public string Text { get; set; } public Collection<RibbonItemBase> Items { get; } = new Collection<RibbonItemBase>(); }
    public class RibbonItemBase { public string Name { get; set; } public string Text { get; set; } public bool ClientEnabled { get; set; } = true; public bool Visible { get; set; } = true; }
    public class RibbonButtonItem : RibbonItemBase { }
}
