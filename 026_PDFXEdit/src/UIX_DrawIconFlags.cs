/*
 * Icon drawing flags as six independent bits from 0x1 to 0x20 that combine with OR, e.g. Center |
 * VCenter is 0x3; 0 sets none.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_DrawIconFlags

    public enum UIX_DrawIconFlags
    {
        UIX_DrawIcon_Center = 0x00000001,
        UIX_DrawIcon_VCenter = 0x00000002,
        UIX_DrawIcon_Right = 0x00000004,
        UIX_DrawIcon_Bottom = 0x00000008,
        UIX_DrawIcon_FitTooLarge = 0x00000010,
        UIX_DrawIcon_NoFixTopLeft = 0x00000020
    }
}
