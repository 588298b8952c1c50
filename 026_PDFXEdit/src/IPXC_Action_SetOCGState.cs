/*
 * Declares an IUnknown-based COM interface, bound by IID, that only repeats the four IPXC_Action
 * members so their vtable slots line up with the base.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
    [ComImport, Guid("BB81DD31-5185-4960-A852-2B1FCA9FF469"), TypeLibType(TypeLibTypeFlags.FNonExtensible), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IPXC_Action_SetOCGState : IPXC_Action
    {
        [DispId(1610678272)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint Type { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        [DispId(1610678273)]
        bool IsValid { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(1610678274)]
        IPXS_PDFVariant PDFObject { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Accepts any IPXC_Action and returns the native comparison as a bool, while a failing
        /// HRESULT surfaces as an exception.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool IsEqual([In, MarshalAs(UnmanagedType.Interface)] IPXC_Action pAct);
    }
    

}
