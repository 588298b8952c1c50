/*
 * Command item state values that mix plain codes with bit patterns rather than forming clean
 * single-bit flags.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_CmdItemState

    public enum UIX_CmdItemState
    {
        UIX_CmdItemState_Normal = 0,
        UIX_CmdItemState_Checked = 1,
        UIX_CmdItemState_Disabled = 2,
        /// <summary>
        /// CheckedInd is 5, the Checked bit 1 plus 4, so a test (state &amp; Checked) != 0 is also
        /// true for CheckedInd.
        /// </summary>
        UIX_CmdItemState_CheckedInd = 5,
        UIX_CmdItemState_NoAccel = 0x00000100,
        /// <summary>
        /// Unknown is -1, with every bit set, so it matches any bitwise test.
        /// </summary>
        UIX_CmdItemState_Unknown = -1
    }
}
