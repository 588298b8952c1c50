/*
 * Selection change flags 0x1 and 0x2 are independent bits, so a value of 3 carries both.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_EditSelChangeFlags

    public enum UIX_EditSelChangeFlags
    {
        UIX_EditSelChanged_Caret = 0x00000001,
        UIX_EditSelChanged_Selection = 0x00000002
    }
}
