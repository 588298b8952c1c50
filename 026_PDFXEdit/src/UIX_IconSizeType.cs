/*
 * Icon size types Small, Medium and Large as 0, 1 and 2; default(UIX_IconSizeType) is Small.
 */
using System.Runtime.InteropServices.ComTypes;

namespace PDFXEdit
{
// ===========================================================================
// UIX_IconSizeType

    public enum UIX_IconSizeType
    {
        UIX_IconSize_Small = 0,
        UIX_IconSize_Medium,
        UIX_IconSize_Large
    }
}
