/*
 * Command item sizes: two negative special values, then Small, Medium and Large as 0 through 2.
 */
using System.Runtime.InteropServices;

namespace PDFXEdit
{
// ===========================================================================
// UIX_CmdItemSize

    public enum UIX_CmdItemSize
    {
        UIX_CmdItemSize_Default = -2,
        UIX_CmdItemSize_Popup = -1,
        UIX_CmdItemSize_Small = 0,
        UIX_CmdItemSize_Medium = 1,
        UIX_CmdItemSize_Large = 2,
        /// <summary>
        /// _UIX_CmdItemSize_Max_ is 3, one past Large, so it bounds the non-negative sizes;
        /// TypeLibVar attaches type library flags to this member.
        /// </summary>
        [TypeLibVar(64)] _UIX_CmdItemSize_Max_ = 3
    }
}
