/*
 * Declares a dual COM interface with one method, AuthDoc, which receives a document object and a
 * 32-bit flags value and can be called through the vtable or IDispatch.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("84B23B1A-25E5-46A4-90ED-E4C8B678F535"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface IPXC_DocAuthCallback
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)]
        void AuthDoc([In, MarshalAs(UnmanagedType.Interface)] IPXC_Document pDoc, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags);
    }
}
