/*
 * Declares an IUnknown-based COM interface, bound by IID, for an action object that adds four
 * read-write strings, a read-write file-spec object and a read-write int to the four restated
 * IPXC_Action members. Each property contributes a getter slot and then a setter slot, in
 * declaration order, so the native object's method layout must match exactly.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
    /// <summary>
    /// Attribute order inside the brackets has no effect; only the Guid value identifies the
    /// interface.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FNonExtensible), Guid("7F2EB392-723A-4E6E-B6B2-52EABB6DC5BC"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IPXC_Action_Launch : IPXC_Action
    {
        /// <summary>
        /// Without PreserveSig, each call's HRESULT is checked, a failure is raised as an
        /// exception, and the declared return comes from the out value.
        /// </summary>
        [DispId(1610678272)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint Type { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        [DispId(1610678273)]
        bool IsValid { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(1610678274)]
        IPXS_PDFVariant PDFObject { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.Interface)] get; }
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool IsEqual([In, MarshalAs(UnmanagedType.Interface)] IPXC_Action pAct);
        /// <summary>
        /// Passed as a BSTR; a null managed string is marshalled as a null BSTR.
        /// </summary>
        [DispId(1610743808)]
        string FileName { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// Setting passes the interface pointer in, and getting wraps the returned pointer in a
        /// runtime callable wrapper.
        /// </summary>
        [DispId(1610743810)]
        IPXC_FileSpec FileSpec { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(1610743812)]
        string DefaultDir { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(1610743814)]
        string Operation { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(1610743816)]
        string Parameters { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// Typed as int, not bool, so the value passes unchanged as a 32-bit signed integer.
        /// </summary>
        [DispId(1610743818)]
        int NewWindow { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In] set; }
    }
    

}
