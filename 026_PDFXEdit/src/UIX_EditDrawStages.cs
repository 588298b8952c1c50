/*
 * Edit drawing stages as consecutive values 0, 1 and 2 in declaration order; they are distinct
 * codes, not flags.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_EditDrawStages

    public enum UIX_EditDrawStages
    {
        UIX_EditDrawStage_Bkgnd = 0,
        UIX_EditDrawStage_AfterBkgnd = 1,
        UIX_EditDrawStage_AfterContent = 2
    }
}
