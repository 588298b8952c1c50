/*
 * String drawing flags: seventeen single bits from 0x1 through 0x10000, OR'd to select several
 * options in one value.
 */
using System.Runtime.InteropServices.ComTypes;

namespace PDFXEdit
{
// ===========================================================================
// UIX_DrawStringFlags

    public enum UIX_DrawStringFlags
    {
        UIX_DrawString_MultiLine = 0x00000001,
        UIX_DrawString_WordWrap = 0x00000002,
        UIX_DrawString_Right = 0x00000004,
        UIX_DrawString_Bottom = 0x00000008,
        UIX_DrawString_Center = 0x00000010,
        UIX_DrawString_VCenter = 0x00000020,
        UIX_DrawString_Vertical = 0x00000040,
        /// <summary>
        /// CalcSize 0x80 and CalcOptSize 0x8000 are separate bits, so testing for one does not
        /// detect the other.
        /// </summary>
        UIX_DrawString_CalcSize = 0x00000080,
        /// <summary>
        /// ShowPrefix and HidePrefix are distinct bits, so both can be present in one value; a
        /// bitwise test sees each of them independently.
        /// </summary>
        UIX_DrawString_ShowPrefix = 0x00000100,
        UIX_DrawString_HidePrefix = 0x00000200,
        UIX_DrawString_EndEllipsis = 0x00000400,
        UIX_DrawString_PathEllipsis = 0x00000800,
        UIX_DrawString_Tagged = 0x00001000,
        UIX_DrawString_RTL = 0x00002000,
        UIX_DrawString_ShortEllipsis = 0x00004000,
        UIX_DrawString_CalcOptSize = 0x00008000,
        UIX_DrawString_HighlightOnly = 0x00010000
    }
}
