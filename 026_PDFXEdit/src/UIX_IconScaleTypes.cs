/*
 * Icon scaling types numbered 0 to 4; Auto is 0 and so is also the value of an uninitialized field
 * of this enum type.
 */
using System.Runtime.InteropServices.ComTypes;

namespace PDFXEdit
{
// ===========================================================================
// UIX_IconScaleTypes

    public enum UIX_IconScaleTypes
    {
        UIX_IconScale_Auto = 0,
        UIX_IconScale_Nearest,
        UIX_IconScale_Upsample,
        UIX_IconScale_Downsample,
        UIX_IconScale_Lower
    }
}
