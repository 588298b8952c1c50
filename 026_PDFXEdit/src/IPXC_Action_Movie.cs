/*
 * Declares an IUnknown-based COM interface, bound to its IID, that only restates the four
 * IPXC_Action members so its vtable matches the base layout.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
    [ComImport, Guid("1517C6DF-7E64-4355-8A52-2059FB6AC43B"), TypeLibType(TypeLibTypeFlags.FNonExtensible), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IPXC_Action_Movie : IPXC_Action
    {
        [DispId(1610678272)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint Type { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        [DispId(1610678273)]
        bool IsValid { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(1610678274)]
        IPXS_PDFVariant PDFObject { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Returns the native comparison result, and a failing HRESULT is raised as an exception
        /// rather than returned as false.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool IsEqual([In, MarshalAs(UnmanagedType.Interface)] IPXC_Action pAct);
    }
    

}
