/*
 * Two flag enums for command items: update flags named after item parts such as state, title and
 * icon, and style flags for how an item is shown. Both are built from single-bit members that
 * combine with bitwise OR, plus a few zero or multi-bit members noted below.
 */
using System.Runtime.InteropServices.ComTypes;

namespace PDFXEdit
{
// ===========================================================================
// UIX_CmdItemUpdateFlags

    public enum UIX_CmdItemUpdateFlags
    {
        UIX_CmdItemUpdate_State = 0x00000001,
        UIX_CmdItemUpdate_Title = 0x00000002,
        UIX_CmdItemUpdate_Icon = 0x00000004,
        UIX_CmdItemUpdate_Style = 0x00000008,
        UIX_CmdItemUpdate_Shortcut = 0x00000010,
        UIX_CmdItemUpdate_CtlSize = 0x00000020,
        UIX_CmdItemUpdate_CtlContent = 0x00000040,
        /// <summary>
        /// All is 0xff, the eight low bits, so it covers every named part bit from 0x01 to 0x40;
        /// Sync 0x10000000 and Quick 0x20000000 lie outside it and must be OR'd in separately, e.g.
        /// All | Sync is 0x100000ff.
        /// </summary>
        UIX_CmdItemUpdate_All = 0x000000ff,
        UIX_CmdItemUpdate_Sync = 0x10000000,
        UIX_CmdItemUpdate_Quick = 0x20000000
    }

//---------------------------------------------------------------------------
// UIX_CmdItemStyleFlags

    public enum UIX_CmdItemStyleFlags
    {
        /// <summary>
        /// Normal is 0, the absence of all bits; Enum.HasFlag(Normal) is true for every value, so
        /// test for it by equality instead.
        /// </summary>
        UIX_CmdItemStyle_Normal = 0,
        UIX_CmdItemStyle_HideIcon = 0x00000001,
        UIX_CmdItemStyle_HideTitle = 0x00000002,
        /// <summary>
        /// HideTitle and its Medium, Large, NormalBar and LargeBar variants are five separate bits
        /// from 0x2 to 0x20, so setting one does not imply any of the others.
        /// </summary>
        UIX_CmdItemStyle_HideTitle_Medium = 0x00000004,
        UIX_CmdItemStyle_HideTitle_Large = 0x00000008,
        UIX_CmdItemStyle_HideTitle_NormalBar = 0x00000010,
        UIX_CmdItemStyle_HideTitle_LargeBar = 0x00000020,
        UIX_CmdItemStyle_HideIconInMenu = 0x00000040,
        UIX_CmdItemStyle_HideTitleInMenu = 0x00000080,
        UIX_CmdItemStyle_HasPopup = 0x00000100,
        UIX_CmdItemStyle_WholePopup = 0x00000200,
        UIX_CmdItemStyle_Static = 0x00000400,
        UIX_CmdItemStyle_HideCtl = 0x00000800,
        UIX_CmdItemStyle_HideCtlInMenu = 0x00001000,
        UIX_CmdItemStyle_PulseButton = 0x00002000,
        UIX_CmdItemStyle_CustomIcon = 0x00004000,
        UIX_CmdItemStyle_StaticCtl = 0x00008000,
        UIX_CmdItemStyle_CtlLikeIcon = 0x00010000,
        UIX_CmdItemStyle_CtlNoWholeMenuWidth = 0x00020000,
        UIX_CmdItemStyle_ToolSet = 0x00040000,
        UIX_CmdItemStyle_Tool = 0x00080000,
        UIX_CmdItemStyle_CompactPopupSymb = 0x00100000,
        UIX_CmdItemStyle_Separator = 0x00200000,
        UIX_CmdItemStyle_NonBreakSeparator = 0x00400000,
        UIX_CmdItemStyle_HardBreakSeparator = 0x00800000,
        UIX_CmdItemStyle_InvisibleSeparator = 0x01000000,
        UIX_CmdItemStyle_NonCustomizablePopup = 0x02000000,
        UIX_CmdItemStyle_TitleBold = 0x04000000,
        UIX_CmdItemStyle_KeepPopupsOnExec = 0x08000000,
        /// <summary>
        /// 0x80000000 does not fit in a positive int, so unchecked reinterprets it as int.MinValue;
        /// the value is negative, and a sign-extending conversion to long sets the upper 32 bits as
        /// well.
        /// </summary>
        UIX_CmdItemStyle_Hidden = unchecked((int)0x80000000)
    }
}
