/*
 * Click kinds as bits 0x1 and 0x2, so Normal | Double gives 3.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_ItemClickedFlags

    public enum UIX_ItemClickedFlags
    {
        UIX_ItemClicked_Normal = 0x00000001,
        UIX_ItemClicked_Double = 0x00000002
    }
}
