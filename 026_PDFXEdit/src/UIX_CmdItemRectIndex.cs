/*
 * Zero-based indices for the rectangles of a command item, numbered in declaration order from 0.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_CmdItemRectIndex

    public enum UIX_CmdItemRectIndex
    {
        UIX_CmdItemRect_Item = 0,
        UIX_CmdItemRect_Icon,
        UIX_CmdItemRect_Title,
        UIX_CmdItemRect_Ctl,
        UIX_CmdItemRect_PopupButton,
        UIX_CmdItemRect_PopupArrow,
        UIX_CmdItemRect_CompPopupIcon,
        /// <summary>
        /// _UIX_CmdItemRect_Last_ is 7, one past the final index, so it equals the count of rect
        /// kinds and can size an array indexed by this enum.
        /// </summary>
        _UIX_CmdItemRect_Last_
    }
}
