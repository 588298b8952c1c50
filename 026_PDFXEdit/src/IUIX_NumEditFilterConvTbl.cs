/*
 * Declares the managed view of a native COM list whose entries each pair a BSTR template with a
 * double coefficient, and which can be counted, cleared, inserted into, removed from, read by
 * index and copied from another list.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
    [ComImport]
    [Guid("C2AFD4D9-48E5-430C-827B-7356C1BEA319")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IUIX_NumEditFilterConvTbl
    {
        /// <summary>
        /// Count is an unsigned ULONG_T while the index parameters below are int, so loops that
        /// compare against Count need a cast.
        /// </summary>
        [DispId(1610678272)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint Count
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Clear();

        /// <summary>
        /// When nInsertIndex is omitted, -1 is passed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Insert([In][MarshalAs(UnmanagedType.BStr)] string sTemplate, [In] double nConvCoeff, [In] int nInsertIndex = -1);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Remove([In] int nItemIndex);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetItem([In] int nItemIndex, [MarshalAs(UnmanagedType.BStr)] out string sTemplate, out double nConvCoeff);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void CopyFrom([MarshalAs(UnmanagedType.Interface)] IUIX_NumEditFilterConvTbl pSrc);
    }
}
