/*
 * Declares an IUnknown-based COM interface for a native coder that reads from and writes to
 * caller-supplied byte buffers, exposing setup, step and finish calls plus two read-only counters.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType(0x80), Guid("F6E7F833-9638-4892-893A-D4AB9C561425"), InterfaceType(1)]
    public interface IPXS_pdfStreamCoder
    {
        /// <summary>
        /// The ref byte hands native code the address of that byte, so pass the first element of an
        /// array at least nBufLen long.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetInBuffer([In] ref byte nBuf, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nBufLen);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetOutBuffer([In] ref byte nBuf, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nBufLen);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Initialize();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Proceed();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Finalize();
        
        [ComAliasName("PDFXEdit.ULONG_T"), DispId(0x60010005)]
        uint AvailIn
        {
            [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get;
        }

        [ComAliasName("PDFXEdit.ULONG_T"), DispId(0x60010006)]
        uint AvailOut
        {
            [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get;
        }
    }
}
