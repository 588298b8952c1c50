/*
 * Line end and line join types, each numbered 0 to 2 in declaration order; both are exclusive
 * choices, and Butt and Miter are the zero defaults.
 */
using System.Runtime.InteropServices.ComTypes;

namespace PDFXEdit
{
// ===========================================================================
// UIX_LineEndType

    public enum UIX_LineEndType
    {
        UIX_LineEnd_Butt = 0,
        UIX_LineEnd_Round,
        UIX_LineEnd_Square
    }

//---------------------------------------------------------------------------
// UIX_LineJoinType

    public enum UIX_LineJoinType
    {
        UIX_LineJoin_Miter = 0,
        UIX_LineJoin_Round,
        UIX_LineJoin_Bevel
    }
}
