/*
 * Edit change flags: bits 0x1 and 0x2 in the low nibble and 0x10 and 0x20 in the next; they
 * combine with OR, e.g. Added | NewCharFormat is 0x11.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_EditChangeFlags

    public enum UIX_EditChangeFlags
    {
        UIX_EditChange_Added = 0x00000001,
        UIX_EditChange_Deleted = 0x00000002,
        UIX_EditChange_NewCharFormat = 0x00000010,
        UIX_EditChange_NewParaFormat = 0x00000020
    }
}
