/*
 * Exposes one shared static US English culture for formatting and parsing.
 */
namespace DBOperation
{
    internal sealed class Module1
    {
        /// <summary>
        /// Passing true lets the user's system regional settings override these defaults.
        /// </summary>
        public static System.Globalization.CultureInfo Cl_En = new System.Globalization.CultureInfo("en-US", true);
    }
}
