/*
 * Layout change flags as nine single bits from 0x1 through 0x100, OR'd to report several kinds of
 * change in one value, e.g. ItemsAdded | ItemsRemoved is 0x5.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_LayoutChangesFlags

    public enum UIX_LayoutChangesFlags
    {
        UIX_LayoutChanged_ItemsAdded = 0x00000001,
        UIX_LayoutChanged_ItemsReodered = 0x00000002,
        UIX_LayoutChanged_ItemsRemoved = 0x00000004,
        UIX_LayoutChanged_ItemsVisibilityChanged = 0x00000008,
        UIX_LayoutChanged_ItemsChanged = 0x00000010,
        UIX_LayoutChanged_ItemsActivated = 0x00000020,
        UIX_LayoutChanged_NewSplitPos = 0x00000040,
        UIX_LayoutChanged_NewFloatPos = 0x00000080,
        UIX_LayoutChanged_New = 0x00000100
    }
}
