namespace EvneTor.My.Resources
{
    /// <summary>The control's message texts (My/Resources.resx).</summary>
    internal static class Resources
    {
        private static System.Resources.ResourceManager resourceMan;

        internal static System.Resources.ResourceManager ResourceManager =>
            resourceMan ?? (resourceMan = new System.Resources.ResourceManager("EvneTor.My.Resources.Resources", typeof(Resources).Assembly));

        internal static string A49 => ResourceManager.GetString("A49");
        internal static string A99 => ResourceManager.GetString("A99");
    }
}
