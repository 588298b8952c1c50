/*
 * Dialog style bits 0x100, 0x200 and 0x400; the last is written with six hex digits but has the
 * same value, 0x400.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_DialogStyleFlags

    public enum UIX_DialogStyleFlags
    {
        UIX_DialogStyle_NoSetDefaultFocus = 0x00000100,
        UIX_DialogStyle_DesignMode = 0x00000200,
        UIX_DialogStyle_MouseTranspBkgnd = 0x000400
    }
}
