/*
 * Label style flags: eleven single bits from 0x100 through 0x40000, combinable with OR.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_LabelStyleFlags

    public enum UIX_LabelStyleFlags
    {
        /// <summary>
        /// CheckBox, RadioBox and ThreeCheck are separate bits, so the enum alone does not stop
        /// more than one of them being set.
        /// </summary>
        UIX_LabelStyle_CheckBox = 0x00000100,
        UIX_LabelStyle_RadioBox = 0x00000200,
        UIX_LabelStyle_ThreeCheck = 0x00000400,
        UIX_LabelStyle_PlainTags = 0x00000800,
        UIX_LabelStyle_NoDrawStringCache = 0x00001000,
        UIX_LabelStyle_TextBold = 0x00002000,
        /// <summary>
        /// TextLarge 0x4000 and TextExtraLarge 0x8000 are distinct, so testing for one does not
        /// match the other.
        /// </summary>
        UIX_LabelStyle_TextLarge = 0x00004000,
        UIX_LabelStyle_TextExtraLarge = 0x00008000,
        UIX_LabelStyle_HandCursor = 0x00010000,
        UIX_LabelStyle_OpaqueHitTest = 0x00020000,
        UIX_LabelStyle_NoAutoMnemonics = 0x00040000
    }
}
