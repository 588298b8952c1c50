/*
 * Describes a native pen: width, join and end styles, two flags, a read-only brush, a dash pattern
 * read and written through caller-supplied float buffers, and Clone returning an IUIX_Pen. Member
 * order fixes the vtable slots, so it must not change.
 */
namespace PDFXEdit
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System;

    [Guid("70A6F1DF-EB19-4B19-BAE1-577138C2E8CA"), InterfaceType((short)1)]
    [ComImport]
    public interface IUIX_Pen
    {
        [DispId(0x60000000)]
        double Width
        {
            [MethodImpl(MethodImplOptions.InternalCall)] get;
            [MethodImpl(MethodImplOptions.InternalCall)] set;
        }
        [DispId(0x60000002)]
        UIX_LineJoinType LineJoin
        {
            [MethodImpl(MethodImplOptions.InternalCall)] get;
            [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set;
        }
        [DispId(0x60000004)]
        UIX_LineEndType LineEnd
        {
            [MethodImpl(MethodImplOptions.InternalCall)] get;
            [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set;
        }
        [DispId(0x60000006)]
        bool Inside
        {
            [MethodImpl(MethodImplOptions.InternalCall)] get;
            [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set;
        }
        [DispId(0x60000008)]
        bool AlignSubpixels
        {
            [MethodImpl(MethodImplOptions.InternalCall)] get;
            [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set;
        }
        [DispId(0x6000000a)]
        IUIX_Brush Brush { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [ComAliasName("PDFXEdit.ULONG_T"), DispId(0x6000000b)]
        uint DashPatternLen { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        /// <summary>
        /// A ref float passes a pointer to one float, so an array goes in as a ref to its first
        /// element with its length in nDashPatternLen; for example, float[] d = new
        /// float[pen.DashPatternLen]; pen.GetDashPattern(ref d[0], (uint)d.Length, out n). With a
        /// zero length, d[0] throws before the call is made.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetDashPattern([In] ref float nDashPattern, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nDashPatternLen, [ComAliasName("PDFXEdit.ULONG_T")] out uint nDashPatternLenOut);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetDashPattern([In] ref float nDashPattern, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nDashPatternLen);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetDashPattern2([In] float nD1, [In] float nD2);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IUIX_Pen Clone();
    }
}
