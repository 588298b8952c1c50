/*
 * Three flag sets for combo controls: button styles, per-item styles and control styles. The
 * button and control flags start at 0x100 while the item flags start at 0x1, and values overlap
 * across sets, e.g. ComboBtnStyle_Ellipsis and ComboStyle_Editable are both 0x100, so each set
 * belongs in its own field.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_ComboBtnStyleFlags

    public enum UIX_ComboBtnStyleFlags
    {
        UIX_ComboBtnStyle_Ellipsis = 0x00000100,
        UIX_ComboBtnStyle_SeparatorBefore = 0x00000200
    }

//---------------------------------------------------------------------------
// UIX_ComboItemStyleFlags

    public enum UIX_ComboItemStyleFlags
    {
        /// <summary>
        /// Item flags are the three low bits 1, 2 and 4; Separator | Bold is 0x5.
        /// </summary>
        UIX_ComboItemStyle_Separator = 0x00000001,
        UIX_ComboItemStyle_Disabled = 0x00000002,
        UIX_ComboItemStyle_Bold = 0x00000004
    }

//---------------------------------------------------------------------------
// UIX_ComboStyleFlags

    public enum UIX_ComboStyleFlags
    {
        UIX_ComboStyle_Editable = 0x00000100,
        UIX_ComboStyle_NoAutoSel = 0x00000200,
        UIX_ComboStyle_ReadOnly = 0x00000400,
        UIX_ComboStyle_CheckList = 0x00000800
    }
}
