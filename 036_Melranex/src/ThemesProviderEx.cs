/*
 * Extends the DevExpress themes provider with a static list of theme names, shared by every caller
 * and starting with one entry.
 */
using System.Collections.Generic;
using System.Web;
using DevExpress.Web.ASPxClasses.Internal;

namespace Melranex {
    public class ThemesProviderEx : ThemesProvider {
        public static List<string> Themes = new List<string> { "Melranex" };

        public static void Register() {
        }
    }
}
