/*
 * Masks, hit-test flags and column styles for a list control, plus a struct identifying one list
 * cell. The four enums use single bits starting at 0x1, so their values overlap across enums and
 * each belongs in its own field. UIX_ListItemID is a sequential Pack 4 struct of three Int32
 * fields and a UInt32, sixteen bytes in all.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

namespace PDFXEdit
{

// ===========================================================================
// UIX_ListColumnSetMask

    public enum UIX_ListColumnSetMask
    {
        /// <summary>
        /// Each bit names one column attribute, so a mask of 0x9 selects Title and Width.
        /// </summary>
        UIX_ListColumnSet_Title = 0x00000001,
        UIX_ListColumnSet_Icon = 0x00000002,
        UIX_ListColumnSet_Tooltip = 0x00000004,
        UIX_ListColumnSet_Width = 0x00000008,
        UIX_ListColumnSet_Style = 0x00000010,
        UIX_ListColumnSet_Param = 0x00000020
    }

//---------------------------------------------------------------------------
// UIX_ListHdrItemHTFlags

    public enum UIX_ListHdrItemHTFlags
    {
        UIX_ListHdrItemHT_Item = 0x00000001,
        UIX_ListHdrItemHT_Separator = 0x00000002,
        UIX_ListHdrItemHT_SplitButton = 0x00000004
    }

//---------------------------------------------------------------------------
// UIX_ListItemHTFlags

    public enum UIX_ListItemHTFlags
    {
        /// <summary>
        /// Hit-test results are bits, so one result can report several parts at once, such as Item
        /// | Text, 0x5.
        /// </summary>
        UIX_ListItemHT_Item = 0x00000001,
        UIX_ListItemHT_Image = 0x00000002,
        UIX_ListItemHT_Text = 0x00000004,
        UIX_ListItemHT_Toggle = 0x00000008,
        UIX_ListItemHT_CheckBox = 0x00000010
    }

//---------------------------------------------------------------------------
// UIX_ListColumnStyle

    public enum UIX_ListColumnStyle
    {
        /// <summary>
        /// IconDown and IconUp are separate bits 0x1 and 0x2, so the enum alone does not prevent
        /// both being set.
        /// </summary>
        UIX_ListColumnStyle_IconDown = 0x00000001,
        UIX_ListColumnStyle_IconUp = 0x00000002,
        UIX_ListColumnStyle_SplitButton = 0x00000004,
        UIX_ListColumnStyle_Hidden = 0x00000008
    }

//---------------------------------------------------------------------------
// UIX_ListItemID

    [StructLayout(LayoutKind.Sequential, Pack = 4)]
    public struct UIX_ListItemID
    {
        /// <summary>
        /// The field order defines the native layout: nGroup at offset 0, nItem at 4, nColumn at 8
        /// and nParam at 12.
        /// </summary>
        public Int32 nGroup;
        public Int32 nItem;
        public Int32 nColumn;
        /// <summary>
        /// nParam is an unsigned 32-bit value tagged with the PARAM_T alias.
        /// </summary>
        [ComAliasName("PDFXEdit.PARAM_T")] public UInt32 nParam;
    }
}
