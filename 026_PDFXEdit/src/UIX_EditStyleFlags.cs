/*
 * Edit control style flags: twenty-two consecutive single bits from 0x100 (bit 8) through
 * 0x20000000 (bit 29), leaving the low byte and the top two bits clear. Members combine with OR,
 * and each is tested with value & flag.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_EditStyleFlags

    public enum UIX_EditStyleFlags
    {
        /// <summary>
        /// Multiline, WordWrap and RichText are separate bits, so setting WordWrap does not also
        /// set Multiline.
        /// </summary>
        UIX_EditStyle_Multiline = 0x00000100,
        UIX_EditStyle_WordWrap = 0x00000200,
        UIX_EditStyle_RichText = 0x00000400,
        UIX_EditStyle_TextDragnDrop = 0x00000800,
        UIX_EditStyle_NoShortcuts = 0x00001000,
        UIX_EditStyle_NoHideSel = 0x00002000,
        UIX_EditStyle_ReadOnly = 0x00004000,
        UIX_EditStyle_Password = 0x00008000,
        UIX_EditStyle_SpellCheck = 0x00010000,
        UIX_EditStyle_UseEmbeddedFontForEditing = 0x00020000,
        UIX_EditStyle_HasSpin = 0x00040000,
        UIX_EditStyle_AutoFitFontSize = 0x00080000,
        /// <summary>
        /// WantReturn 0x100000 and WantTabs 0x200000 are adjacent bits; together they make
        /// 0x300000.
        /// </summary>
        UIX_EditStyle_WantReturn = 0x00100000,
        UIX_EditStyle_WantTabs = 0x00200000,
        UIX_EditStyle_Hyphenate = 0x00400000,
        UIX_EditStyle_HyphenationManaged = 0x00800000,
        UIX_EditStyle_IgnoreSoftHyphens = 0x01000000,
        UIX_EditStyle_IgnoreSoftReturns = 0x02000000,
        UIX_EditStyle_NoRTL = 0x04000000,
        UIX_EditStyle_NoCopy = 0x08000000,
        UIX_EditStyle_IgnoreThemeFmtChanges = 0x10000000,
        UIX_EditStyle_IgnoreNewLines = 0x20000000
    }
}
