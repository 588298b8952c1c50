/*
 * Graphic engine choices numbered 0, 1 and 2 in declaration order; exactly one is chosen, and they
 * are not bit flags.
 */
using System.Runtime.InteropServices.ComTypes;

namespace PDFXEdit
{
// ===========================================================================
// UIX_GraphicEngines

    public enum UIX_GraphicEngines
    {
        UIX_GraphicEngine_Native = 0,
        UIX_GraphicEngine_Software,
        UIX_GraphicEngine_OpenGL
    }
}
