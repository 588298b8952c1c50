// Stand-in for DevExpress's WinForms library: the splash-screen manager and the namespaces the callers' using directives name.
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace DevExpress.XtraSplashScreen
{
    public class SplashScreenManager : Component { }
}

namespace DevExpress.Utils.Svg
{
    // Holds nothing the callers use: it gives their using directive a namespace to name.
    public class SvgImage { }
}

namespace DevExpress.Utils.Text
{
    // Holds nothing the callers use: it gives their using directive a namespace to name.
    public static class TextUtils { }
}

namespace DevExpress.Utils.Internal
{
    // Holds nothing the callers use: it gives their using directive a namespace to name.
    public static class DpiHelper { }
}
