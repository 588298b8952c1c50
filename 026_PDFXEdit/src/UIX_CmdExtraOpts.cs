/*
 * Bit flags for extra command UI options. Each member is a distinct power of two from 0x01 to
 * 0x80, so any set of them fits in the low byte and combines with bitwise OR.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_CmdExtraOpts

    public enum UIX_CmdExtraOpts
    {
        UIX_CmdExtraOpt_HideTips = 0x00000001,
        UIX_CmdExtraOpt_HideShortcutsInMenusAndTips = 0x00000002,
        UIX_CmdExtraOpt_HideIconsInMenus = 0x00000004,
        UIX_CmdExtraOpt_HideLabelsInToolbars = 0x00000008,
        UIX_CmdExtraOpt_LockAllBars = 0x00000010,
        UIX_CmdExtraOpt_LockAllPanes = 0x00000020,
        UIX_CmdExtraOpt_DisableAccels = 0x00000040,
        UIX_CmdExtraOpt_DisableMenuCues = 0x00000080,
    }
}
