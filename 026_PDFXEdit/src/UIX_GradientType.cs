/*
 * Gradient types, 0 for Linear and 1 for Radial; they are exclusive choices, not flags.
 */
using System.Runtime.InteropServices.ComTypes;

namespace PDFXEdit
{
// ===========================================================================
// UIX_GradientType

    public enum UIX_GradientType
    {
        UIX_GradientType_Linear = 0,
        UIX_GradientType_Radial
    }
}
