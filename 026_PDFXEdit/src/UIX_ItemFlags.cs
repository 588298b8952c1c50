/*
 * Item flags as three independent bits 0x1, 0x2 and 0x4; 0 means none is set.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_ItemFlags

    public enum UIX_ItemFlags
    {
        UIX_ItemFlag_Disabled = 0x00000001,
        UIX_ItemFlag_Static = 0x00000002,
        UIX_ItemFlag_Highlighted = 0x00000004
    }
}
