/*
 * Declares an IUnknown-based COM interface, bound by IID, holding only the four IPXC_Action
 * members, restated so they occupy the base's vtable slots.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
    /// <summary>
    /// DispIds do not steer calls on an IUnknown interface; vtable position alone decides which
    /// native method runs.
    /// </summary>
    [ComImport, Guid("CD0A261B-D170-4D55-854D-EA62D5EB539C"), TypeLibType(TypeLibTypeFlags.FNonExtensible), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IPXC_Action_Rendition : IPXC_Action
    {
        [DispId(1610678272)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint Type { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        [DispId(1610678273)]
        bool IsValid { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(1610678274)]
        IPXS_PDFVariant PDFObject { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.Interface)] get; }
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool IsEqual([In, MarshalAs(UnmanagedType.Interface)] IPXC_Action pAct);
    }
    

}
