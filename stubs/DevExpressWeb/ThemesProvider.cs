// Stand-in for DevExpress's ASP.NET theme-provider base class (called by nothing here; 036/037 derive from it),
// under both namespaces the theme parts name.
namespace DevExpress.Web.Internal
{
    public class ThemesProvider { }
}

namespace DevExpress.Web.ASPxClasses.Internal
{
    public class ThemesProvider : DevExpress.Web.Internal.ThemesProvider { }
}
