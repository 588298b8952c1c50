/*
 * Flags for deleting command items as three independent bits 0x1, 0x2 and 0x4; they combine with
 * OR, and 0 sets none of them.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_DeleteCmdItemsFlags

    public enum UIX_DeleteCmdItemsFlags
    {
        UIX_DeleteCmdItems_KeepOnToolbars = 0x00000001,
        UIX_DeleteCmdItems_KeepInMenus = 0x00000002,
        UIX_DeleteCmdItems_FirstOnly = 0x00000004
    }
}
