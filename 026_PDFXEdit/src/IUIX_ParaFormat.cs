/*
 * Holds paragraph formatting for native text: an int Mask, alignment and direction enums, double
 * indents, spacing, margins, default tab and Radix, and a tab-stop collection. Every property is a
 * get/set pair on the native object sharing one DispId, so each read or write is a separate COM
 * call rather than a field access. No meaning for Mask bits or units is given here, so values pass
 * through unchanged.
 */
namespace PDFXEdit
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System;

    [TypeLibType((short)4288), Guid("13A68D58-65AC-43B2-A0D6-A3D9DFA47170")]
    [ComImport]
    public interface IUIX_ParaFormat
    {
        /// <summary>
        /// Mask has no enum type, so any int compiles and callers must build the bit combination
        /// themselves.
        /// </summary>
        [DispId(0x60010000)]
        int Mask
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010000)] get;
            [DispId(0x60010000), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set;
        }
        /// <summary>
        /// Align and TextDir marshal as their enum's underlying integer, so a cast value outside
        /// the declared enum members still reaches the native side.
        /// </summary>
        [DispId(0x60010002)]
        UIX_TextAlign Align
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010002)] get;
            [DispId(0x60010002), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set;
        }
        [DispId(0x60010004)]
        double StartIndent
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010004)] get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010004)] [param: In] set;
        }
        [DispId(0x60010006)]
        double HangIndent
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010006)] get;
            [DispId(0x60010006), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set;
        }
        [DispId(0x60010008)]
        double LineSpacing
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010008)] get;
            [DispId(0x60010008), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set;
        }
        [DispId(0x6001000a)]
        double MarginTop
        {
            [DispId(0x6001000a), MethodImpl(MethodImplOptions.InternalCall)] get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6001000a)] [param: In] set;
        }
        [DispId(0x6001000c)]
        double MarginBottom
        {
            [DispId(0x6001000c), MethodImpl(MethodImplOptions.InternalCall)] get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6001000c)] [param: In] set;
        }
        [DispId(0x6001000e)]
        double MarginLeft
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6001000e)] get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6001000e)] [param: In] set;
        }
        [DispId(0x60010010)]
        double MarginRight
        {
            [DispId(0x60010010), MethodImpl(MethodImplOptions.InternalCall)] get;
            [DispId(0x60010010), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set;
        }
        [DispId(0x60010012)]
        double DefTab
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010012)] get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010012)] [param: In] set;
        }
        [DispId(0x60010014)]
        double Radix
        {
            [DispId(0x60010014), MethodImpl(MethodImplOptions.InternalCall)] get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010014)] [param: In] set;
        }
        [DispId(0x60010016)]
        UIX_TextDir TextDir
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010016)] get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010016)] [param: In] set;
        }
        /// <summary>
        /// TabStops is marshaled as an interface pointer; the getter returns a COM reference to an
        /// IUIX_TextTabStops and the setter passes one in.
        /// </summary>
        [DispId(0x60010018)]
        IUIX_TextTabStops TabStops
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010018)] [return: MarshalAs(UnmanagedType.Interface)] get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010018)] [param: In, MarshalAs(UnmanagedType.Interface)] set;
        }
    }
}
