/*
 * Two independent bit flags, 0x1 and 0x2, for command item box styles; either, both or neither may
 * be OR'd together.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_CmdItemBoxStyleFlags

    public enum UIX_CmdItemBoxStyleFlags
    {
        UIX_CmdItemBoxStyle_Horizontal = 0x00000001,
        UIX_CmdItemBoxStyle_NoSeparatorBefore = 0x00000002
    }
}
