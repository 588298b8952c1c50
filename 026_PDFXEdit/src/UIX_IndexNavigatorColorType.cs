/*
 * IndexNavigator color types numbered 0 to 2; Max is 3, one past Selected, and works as the count
 * of color types for sizing arrays.
 */
using System.Runtime.ConstrainedExecution;

namespace PDFXEdit
{
// ===========================================================================
// UIX_IndexNavigatorColorType

    public enum UIX_IndexNavigatorColorType
    {
        UIX_IndexNavigatorColorType_Normal = 0,
        UIX_IndexNavigatorColorType_Hot,
        UIX_IndexNavigatorColorType_Selected,
        UIX_IndexNavigatorColorType_Max
    }
}
