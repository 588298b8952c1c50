/*
 * Three flag enums for layouts: per-item style bits, load options and overall layout style bits.
 * Each member is a single bit, so values combine with OR and are tested with value & flag. Item
 * styles and load options start at 0x1 while layout styles start at 0x100, so the sets overlap
 * numerically and belong in separate fields.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_LayoutItemStyleFlags

    public enum UIX_LayoutItemStyleFlags
    {
        /// <summary>
        /// Item style bits run without gaps from 0x1 to 0x80000, then jump to 0x02000000 for the
        /// last three members, leaving bits 0x100000 through 0x01000000 unassigned.
        /// </summary>
        UIX_LayoutItemStyle_NoClose = 0x00000001,
        UIX_LayoutItemStyle_NoDock = 0x00000002,
        UIX_LayoutItemStyle_NoFloat = 0x00000004,
        UIX_LayoutItemStyle_NoDropTarget = 0x00000008,
        UIX_LayoutItemStyle_NoCaption = 0x00000010,
        UIX_LayoutItemStyle_FixedSize = 0x00000020,
        UIX_LayoutItemStyle_NoRootGaps = 0x00000040,
        UIX_LayoutItemStyle_NoPaneGaps = 0x00000080,
        UIX_LayoutItemStyle_NoTabBar = 0x00000100,
        /// <summary>
        /// HideOneTab is written with nine hex digits, 0x000000200, but its value is 0x200.
        /// </summary>
        UIX_LayoutItemStyle_HideOneTab = 0x000000200,
        UIX_LayoutItemStyle_TabBarBottom = 0x00000400,
        UIX_LayoutItemStyle_HideCloseTabsBtn = 0x00000800,
        UIX_LayoutItemStyle_CloseActiveTabBtn = 0x00001000,
        UIX_LayoutItemStyle_TabsNoScroll = 0x00002000,
        UIX_LayoutItemStyle_NoTabBarGripperBtn = 0x00004000,
        UIX_LayoutItemStyle_AddNewTabBtn = 0x00008000,
        UIX_LayoutItemStyle_ShowSortedTabsBtn = 0x00010000,
        UIX_LayoutItemStyle_ShowTabsThumbsBtn = 0x00020000,
        UIX_LayoutItemStyle_TabsNoReorder = 0x00040000,
        UIX_LayoutItemStyle_TabsNoShrink = 0x00080000,
        /// <summary>
        /// Splitted, VertSplitters and StaticSplitters are 0x02000000, 0x04000000 and 0x08000000;
        /// together they make 0x0E000000.
        /// </summary>
        UIX_LayoutItemStyle_Splitted = 0x02000000,
        UIX_LayoutItemStyle_VertSplitters = 0x04000000,
        UIX_LayoutItemStyle_StaticSplitters = 0x08000000
    }

//---------------------------------------------------------------------------
// UIX_LayoutLoadFlags

    public enum UIX_LayoutLoadFlags
    {
        /// <summary>
        /// Load flags are three independent low bits, so KeepFloatsXY | KeepFloatsWH is 0x6.
        /// </summary>
        UIX_LayoutLoad_KeepClient = 0x00000001,
        UIX_LayoutLoad_KeepFloatsXY = 0x00000002,
        UIX_LayoutLoad_KeepFloatsWH = 0x00000004
    }

//---------------------------------------------------------------------------
// UIX_LayoutStyleFlags

    public enum UIX_LayoutStyleFlags
    {
        UIX_LayoutStyle_TabContainerRequired = 0x00000100,
        UIX_LayoutStyle_ShowRootGaps = 0x00000200,
        UIX_LayoutStyle_PanesNoReorder = 0x00000400,
        /// <summary>
        /// LayoutStyle_StaticSplitters is 0x800, unrelated to LayoutItemStyle_StaticSplitters at
        /// 0x08000000, so the two must not be tested against the same field.
        /// </summary>
        UIX_LayoutStyle_StaticSplitters = 0x00000800,
        UIX_LayoutStyle_PanesNoClose = 0x00001000,
        UIX_LayoutStyle_ClipByClient = 0x00002000,
        UIX_LayoutStyle_AllowCloseTabsByMClick = 0x00004000,
        UIX_LayoutStyle_NoSplitToggles = 0x00008000,
        UIX_LayoutStyle_Flat = 0x00010000
    }
}
