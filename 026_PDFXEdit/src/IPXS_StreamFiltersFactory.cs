/*
 * Declares a COM interface that a native factory implements to create stream decode and encode
 * filter objects from an unsigned 32-bit name code.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, InterfaceType(1), Guid("38F80738-DA2B-4251-896E-1BD9D44B2FC9"), TypeLibType(0x80)]
    public interface IPXS_StreamFiltersFactory
    {
        /// <summary>
        /// The result is marshalled as a COM interface pointer and reaches the caller as a managed
        /// wrapper.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IPXS_DecodeFilter CreateDecodeFilter([In, ComAliasName("PDFXEdit.ULONG_T")] uint nName);
        
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IPXS_EncodeFilter CreateEncodeFilter([In, ComAliasName("PDFXEdit.ULONG_T")] uint nName);
    }
}
