/*
 * Hatch types numbered 0 to 5 in declaration order; they are exclusive codes, so inserting a
 * member in the middle renumbers every later one.
 */
using System.Runtime.InteropServices.ComTypes;

namespace PDFXEdit
{
// ===========================================================================
// UIX_HatchType

    public enum UIX_HatchType
    {
        UIX_HatchType_BDiagonal = 0,
        UIX_HatchType_Cross,
        UIX_HatchType_Diagcross,
        UIX_HatchType_FDiagonal,
        UIX_HatchType_Horizontal,
        UIX_HatchType_Vertical
    }
}
