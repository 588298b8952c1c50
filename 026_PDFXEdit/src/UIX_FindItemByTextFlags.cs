/*
 * Find-by-text flags as five independent bits from 0x1 to 0x10, combined with OR, e.g.
 * AllowPartial | CaseSensitive is 0x3; a value of 0 sets none.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_FindItemByTextFlags

    public enum UIX_FindItemByTextFlags
    {
        UIX_FindItemByText_AllowPartial = 0x00000001,
        UIX_FindItemByText_CaseSensitive = 0x00000002,
        UIX_FindItemByText_MathGroupTitles = 0x00000004,
        UIX_FindItemByText_OneGroup = 0x00000008,
        UIX_FindItemByText_OneColumn = 0x00000010
    }
}
