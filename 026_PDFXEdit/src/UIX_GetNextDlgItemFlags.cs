/*
 * Flags for getting the next dialog item: five low bits from 0x1 to 0x10, and Global at
 * 0x40000000.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_GetNextDlgItemFlags

    public enum UIX_GetNextDlgItemFlags
    {
        UIX_GetNextDlgItem_Reversed = 0x00000001,
        UIX_GetNextDlgItem_TabStopOnly = 0x00000002,
        UIX_GetNextDlgItem_AccessibleOnly = 0x00000004,
        UIX_GetNextDlgItem_AllowHidden = 0x00000008,
        UIX_GetNextDlgItem_NoCycle = 0x00000010,
        /// <summary>
        /// 0x40000000 fits in an int, so unchecked does not change it and the value stays positive.
        /// </summary>
        UIX_GetNextDlgItem_Global = unchecked((int)0x40000000)
    }
}
