/*
 * Declares a COM interface whose single method codes a source byte buffer into a destination
 * buffer; the destination length goes in by reference and the native side can write a new value
 * back.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("007127FA-5143-431E-88AA-D13C893F2D32"), ComImport, InterfaceType(1), TypeLibType(0x80)]
    public interface IPXS_pdfStringCoder
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Proceed([In] ref byte nSrc, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nSrcLen, [Out, In] ref byte nDest, [Out, In, ComAliasName("PDFXEdit.ULONG_T")] ref uint nDestLen);
    }
}
