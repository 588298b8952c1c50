/*
 * A single InfoBtn style bit at 0x100, leaving the low byte clear.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_InfoBtnStyleFlags

    public enum UIX_InfoBtnStyleFlags
    {
        UIX_InfoBtnStyle_EmbeddedSmall = 0x00000100
    }
}
