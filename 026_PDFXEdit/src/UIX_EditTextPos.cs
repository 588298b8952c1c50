/*
 * Sequential Pack 4 struct of two Int32 fields, nPara then nChar, 8 bytes in all; the field order
 * defines the native layout and must not change.
 */
using System;
using System.Runtime.InteropServices;

namespace PDFXEdit
{

// ===========================================================================
// UIX_EditTextPos

    [StructLayout(LayoutKind.Sequential, Pack = 4)]
    public struct UIX_EditTextPos
    {
        public Int32 nPara;
        public Int32 nChar;
    }
}
