/*
 * Two exclusive-choice enums for images: scaling modes None, Tile and Stretch, and stretch methods
 * Linear, Bilinear and Bicubic, each numbered 0 to 2.
 */
using System.Runtime.InteropServices.ComTypes;

namespace PDFXEdit
{
// ===========================================================================
// UIX_ImageScaleTypes

    public enum UIX_ImageScaleTypes
    {
        UIX_ImageScale_None = 0,
        UIX_ImageScale_Tile,
        UIX_ImageScale_Stretch
    }

//---------------------------------------------------------------------------
// UIX_ImageStretchMethods

    public enum UIX_ImageStretchMethods
    {
        /// <summary>
        /// Values after the explicit 0 use implicit numbering, so inserting a member shifts the
        /// values of the ones after it.
        /// </summary>
        UIX_ImageStretch_Linear = 0,
        UIX_ImageStretch_Bilinear,
        UIX_ImageStretch_Bicubic
    }
}
