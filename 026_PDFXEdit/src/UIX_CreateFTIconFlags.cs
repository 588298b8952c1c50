/*
 * Bit flags for font creation and for FT icon sizes.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_CreateFontFlags

    public enum UIX_CreateFontFlags
    {
        /// <summary>
        /// The four font flags are independent bits from 0x1 to 0x8, so Bold | Italic is 0x3.
        /// </summary>
        UIX_CreateFont_Bold = 0x1,
        UIX_CreateFont_Italic = 0x2,
        UIX_CreateFont_Underline = 0x4,
        UIX_CreateFont_StrikeOut = 0x8
    }

//---------------------------------------------------------------------------
// UIX_CreateFTIconFlags

    public enum UIX_CreateFTIconFlags
    {
        UIX_CreateFTIcon_Small = 0x1,
        UIX_CreateFTIcon_Medium = 0x2,
        UIX_CreateFTIcon_Large = 0x4,
        UIX_CreateFTIcon_ExtraLarge = 0x8,
        UIX_CreateFTIcon_Jumbo = 0x10,
        /// <summary>
        /// SizeMask 0x1f is the OR of the five size bits, so value &amp; SizeMask keeps only the
        /// size bits: 0x24 &amp; 0x1f gives 0x04, Large.
        /// </summary>
        UIX_CreateFTIcon_SizeMask = 0x1f
    }
}
