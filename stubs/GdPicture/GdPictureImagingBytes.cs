// Stand-in for GdPicture's imaging class (GdPicture10): an image made from the bytes of an image file in memory.
using System.IO;

namespace GdPicture10
{
    public partial class GdPictureImaging
    {
        public int CreateGdPictureImageFromByteArray(byte[] data) { return CreateGdPictureImageFromStream(new MemoryStream(data)); }
    }
}
