/*
 * Highlight flags for command items as separate bits 0x1, 0x2 and 0x4, so any of them can be
 * combined with bitwise OR.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_CmdItemHighlightFlags

    public enum UIX_CmdItemHighlightFlags
    {
        UIX_CmdItemHighlight_Blink = 0x00000001,
        UIX_CmdItemHighlight_StayOn = 0x00000002,
        UIX_CmdItemHighlight_ForceStayOn = 0x00000004
    }
}
