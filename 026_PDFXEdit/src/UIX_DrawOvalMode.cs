/*
 * Oval drawing modes numbered 0 to 4 in declaration order; they are exclusive codes, not flags,
 * and Chord | Arc gives 3, which is Segment.
 */
using System.Runtime.InteropServices.ComTypes;

namespace PDFXEdit
{
// ===========================================================================
// UIX_DrawOvalMode

    public enum UIX_DrawOvalMode
    {
        UIX_DrawOval_Ellipse = 0,
        UIX_DrawOval_Chord,
        UIX_DrawOval_Arc,
        UIX_DrawOval_Segment,
        UIX_DrawOval_Pie
    }
}
