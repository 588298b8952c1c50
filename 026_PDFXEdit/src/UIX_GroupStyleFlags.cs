/*
 * Group style bits 0x100, 0x200 and 0x400, independent and combinable with OR; the low byte is
 * unused.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_GroupStyleFlags

    public enum UIX_GroupStyleFlags
    {
        UIX_GroupStyle_AlwaysShowHeader = 0x00000100,
        UIX_GroupStyle_AlwaysShowFooter = 0x00000200,
        UIX_GroupStyle_Sunken = 0x00000400
    }
}
