/*
 * Edit state flags as single bits from 0x1 through 0x100, plus CanChange at 0x8000; any subset can
 * be OR'd into one value.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_EditStateFlags

    public enum UIX_EditStateFlags
    {
        UIX_EditState_CanUndo = 0x00000001,
        UIX_EditState_CanRedo = 0x00000002,
        UIX_EditState_CanCopy = 0x00000004,
        UIX_EditState_CanPaste = 0x00000008,
        UIX_EditState_CanCut = 0x00000010,
        UIX_EditState_CanDelete = 0x00000020,
        UIX_EditState_CanSpell = 0x00000040,
        UIX_EditState_CanRichText = 0x00000080,
        UIX_EditState_CanHyphenate = 0x00000100,
        /// <summary>
        /// 0x8000 is 32768 and fits in an int, so the unchecked cast leaves the value unchanged and
        /// positive.
        /// </summary>
        UIX_EditState_CanChange = unchecked((int)0x00008000)
    }
}
