/*
 * Color picker style flags: eleven single bits from 0x100 through 0x40000 that combine with
 * bitwise OR, leaving the low byte unused.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_ColorPickerStyleFlags

    public enum UIX_ColorPickerStyleFlags
    {
        UIX_ColorPickerStyle_NoMoreColors = 0x00000100,
        UIX_ColorPickerStyle_NoStdColors = 0x00000200,
        UIX_ColorPickerStyle_NoCustomColors = 0x00000400,
        UIX_ColorPickerStyle_ShowAuto = 0x00000800,
        UIX_ColorPickerStyle_ShowDefault = 0x00001000,
        UIX_ColorPickerStyle_ShowNone = 0x00002000,
        /// <summary>
        /// HideRGBColors, ShowCMYKColors and ShowGrayColors are independent bits, so any
        /// combination of the three, including none, can be set at once.
        /// </summary>
        UIX_ColorPickerStyle_HideRGBColors = 0x00004000,
        UIX_ColorPickerStyle_ShowCMYKColors = 0x00008000,
        UIX_ColorPickerStyle_ShowGrayColors = 0x00010000,
        UIX_ColorPickerStyle_Stroke = 0x00020000,
        UIX_ColorPickerStyle_LocalCustomColors = 0x00040000
    }
}
