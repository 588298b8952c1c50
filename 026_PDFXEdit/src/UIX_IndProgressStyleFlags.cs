/*
 * Style bits 0x100, 0x200 and 0x400 for IndProgress; they are independent, so W8Ring and W8Bar can
 * both be set.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_IndProgressStyleFlags

    public enum UIX_IndProgressStyleFlags
    {
        UIX_IndProgressStyle_NoInnerCircle = 0x00000100,
        UIX_IndProgressStyle_W8Ring = 0x00000200,
        UIX_IndProgressStyle_W8Bar = 0x00000400
    }
}
