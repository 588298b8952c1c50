/*
 * Extends the DevExpress ThemesProvider with a static list of theme names.
 */
using DevExpress.Web.Internal;
using System.Collections.Generic;

namespace BrilaNo
{
    public class ThemesProviderEx : ThemesProvider
    {
        /// <summary>
        /// Static and mutable, so any change is shared across the process.
        /// </summary>
        public static List<string> Themes = new List<string>(new[] { "BrilaNo" });

        public static void Register()
        {
        }
    }
}
