/*
 * Extended and base style flags for a list control. Extended flags are single bits from 0x1000
 * through 0x80000, and base flags single bits from 0x100 through 0x80000000, so the two sets
 * overlap from 0x1000 to 0x80000, e.g. InteractiveColSplitters and TilesView are both 0x1000, and
 * they must stay in separate fields.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_ListStyleExFlags

    public enum UIX_ListStyleExFlags
    {
        UIX_ListStyleEx_InteractiveColSplitters = 0x1000,
        /// <summary>
        /// AllowSelByMouseDown here is 0x2000, while UIX_ListStyle_AllowSelByMouseUp is 0x04000000;
        /// they sit in different enums at different bit positions.
        /// </summary>
        UIX_ListStyleEx_AllowSelByMouseDown = 0x2000,
        UIX_ListStyleEx_AllowSelHiddenGroupTitles = 0x4000,
        UIX_ListStyleEx_IgnoreStdShortcuts = 0x8000,
        UIX_ListStyleEx_HighlightThumbFrameOnly = 0x10000,
        UIX_ListStyleEx_EditText = 0x20000,
        UIX_ListStyleEx_GroupTitleNoBkgnd = 0x40000,
        UIX_ListStyleEx_HideSel = 0x80000
    }

//---------------------------------------------------------------------------
// UIX_ListStyleFlags

    public enum UIX_ListStyleFlags
    {
        /// <summary>
        /// Base flags fill all 24 bits from bit 8 to bit 31, one member per bit, so any OR of them
        /// leaves only the low byte free.
        /// </summary>
        UIX_ListStyle_ShowHeader = 0x00000100,
        UIX_ListStyle_ShowGroupTitles = 0x00000200,
        UIX_ListStyle_MultSel = 0x00000400,
        UIX_ListStyle_AutoSizeColumns = 0x00000800,
        UIX_ListStyle_TilesView = 0x00001000,
        UIX_ListStyle_TextBelowTile = 0x00002000,
        UIX_ListStyle_ImageVCenter = 0x00004000,
        UIX_ListStyle_UpdateAllOnResize = 0x00008000,
        UIX_ListStyle_StaticHeader = 0x00010000,
        UIX_ListStyle_KeepSel = 0x00020000,
        UIX_ListStyle_SingleColumnFitByClient = 0x00040000,
        UIX_ListStyle_ShowCheckBoxes = 0x00080000,
        UIX_ListStyle_ExternalCheckStates = 0x00100000,
        UIX_ListStyle_NoToggleGroups = 0x00200000,
        UIX_ListStyle_GroupTitlesNoSel = 0x00400000,
        UIX_ListStyle_StaticGroupTitles = 0x00800000,
        UIX_ListStyle_NoInputFocus = 0x01000000,
        UIX_ListStyle_ExternalSelection = 0x02000000,
        UIX_ListStyle_AllowSelByMouseUp = 0x04000000,
        UIX_ListStyle_NoSortHeader = 0x08000000,
        UIX_ListStyle_GroupTitlesNoBold = 0x10000000,
        UIX_ListStyle_NoToggleEmptyGroups = 0x20000000,
        UIX_ListStyle_GridLines = 0x40000000,
        /// <summary>
        /// 0x80000000 exceeds int.MaxValue, so unchecked stores it as int.MinValue; any value with
        /// this flag set is negative, and widening it to long sign-extends.
        /// </summary>
        UIX_ListStyle_ShowThumbFrame = unchecked((int)0x80000000)
    }
}
