/*
 * Font style bits where Normal is 0, so Normal can only be detected by equality, not by a bitwise
 * test.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_FontStyle

    public enum UIX_FontStyle
    {
        UIX_FontStyle_Normal = 0,
        UIX_FontStyle_Italic = 0x00000002,
        UIX_FontStyle_Underline = 0x00000004,
        UIX_FontStyle_StrikeOut = 0x00000008,
        /// <summary>
        /// AutoBackColor, SuperScript and SubScript occupy bits 0x1000 to 0x4000, apart from the
        /// low style bits.
        /// </summary>
        UIX_FontStyle_AutoBackColor = 0x00001000,
        UIX_FontStyle_SuperScript = 0x00002000,
        UIX_FontStyle_SubScript = 0x00004000
    }
}
