/*
 * Declares a read-only COM interface describing one font used in a document. Strings arrive as
 * BSTRs converted to .NET strings. Encoding, Type, ActualType and ObjectNumber arrive as unsigned
 * 32-bit values. Being IUnknown-based, its getters are bound by declaration order.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("B1C1E9CF-F1DA-453A-B713-56F19C82DE67"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeLibType(TypeLibTypeFlags.FNonExtensible)]
    public interface IPXC_DocFontsInfo
    {
        [DispId(0x60010000)]
        string Name { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x60010001)]
        string ActualName { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x60010002), ComAliasName("PDFXEdit.ULONG_T")]
        uint Encoding { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        [DispId(0x60010003), ComAliasName("PDFXEdit.ULONG_T")]
        uint Type { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        [DispId(0x60010004), ComAliasName("PDFXEdit.ULONG_T")]
        uint ActualType { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        [DispId(0x60010005)]
        bool IsEmbedded { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x60010006)]
        bool IsSubset { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x60010007)]
        bool IsInvalid { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// StdIndex is the only signed numeric getter here, so unlike the other numeric properties
        /// it can return negative values.
        /// </summary>
        [DispId(0x60010008)]
        int StdIndex { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x60010009), ComAliasName("PDFXEdit.ULONG_T")]
        uint ObjectNumber { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
    }
}
