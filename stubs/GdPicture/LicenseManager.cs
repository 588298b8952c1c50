// Stand-in for GdPicture.NET 10's LicenseManager. The keys in the suite's code are placeholders; the
// stand-in only records the key it is given.
namespace GdPicture10
{
    public class LicenseManager
    {
        internal static string RegisteredKey;

        public GdPictureStatus RegisterKEY(string key)
        {
            RegisteredKey = key;
            return GdPictureStatus.OK;
        }
    }
}
