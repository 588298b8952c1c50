/*
 * IndexNavigator style flags: seven single bits from 0x100 through 0x4000, combined with OR.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_IndexNavigatorStyleFlags

    public enum UIX_IndexNavigatorStyleFlags
    {
        UIX_IndexNavigatorStyle_ShowEditBox = 0x00000100,
        UIX_IndexNavigatorStyle_ShowNavControls = 0x00000200,
        UIX_IndexNavigatorStyle_ZeroBasedLabels = 0x00000400,
        /// <summary>
        /// Top 0x800 and Bottom 0x1000 are separate bits, so a value may carry both or neither;
        /// nothing in the enum makes them exclusive.
        /// </summary>
        UIX_IndexNavigatorStyle_Top = 0x00000800,
        UIX_IndexNavigatorStyle_Bottom = 0x00001000,
        UIX_IndexNavigatorStyle_ShowCloseItemBtn = 0x00002000,
        UIX_IndexNavigatorStyle_ShowAddBtn = 0x00004000
    }
}
