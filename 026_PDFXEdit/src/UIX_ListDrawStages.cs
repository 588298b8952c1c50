/*
 * List drawing stages numbered 0 to 4 in declaration order, Begin first and End last; they are
 * exclusive codes, not flags.
 */
using System.Runtime.InteropServices.ComTypes;

namespace PDFXEdit
{
// ===========================================================================
// UIX_ListDrawStages

    public enum UIX_ListDrawStages
    {
        UIX_ListDrawStage_Begin = 0,
        UIX_ListDrawStage_Bkgnd,
        UIX_ListDrawStage_AfterBkgnd,
        UIX_ListDrawStage_AfterContent,
        UIX_ListDrawStage_End
    }
}
