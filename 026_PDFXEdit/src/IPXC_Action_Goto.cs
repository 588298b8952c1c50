/*
 * Declares a COM interface that the interop runtime binds to a native action object by its IID.
 * Casting a COM object to this type issues a QueryInterface, and each call then goes through that
 * object's vtable. The first four members restate those of IPXC_Action. After them come a
 * destination struct reached through explicit accessor methods, a string destination name, a
 * file-spec target, an int window setting and a read-only target path object.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
    /// <summary>
    /// Because the interface is IUnknown-based, calls use vtable slots in declaration order, so
    /// removing, inserting or reordering members here breaks every later call.
    /// </summary>
    [ComImport, Guid("6477DAFF-E612-49E5-BD4A-869AA53E5CD9"), 
        TypeLibType(TypeLibTypeFlags.FNonExtensible), 
        InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IPXC_Action_Goto : IPXC_Action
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
        /// <summary>
        /// These are declared as methods marked SpecialName because the setter takes the struct by
        /// reference, which a C# property accessor cannot express.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        PXC_Destination get_Dest();
        /// <summary>
        /// The struct is passed by pointer and is input only. Without PreserveSig, a failing
        /// HRESULT is thrown as an exception.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        void set_Dest([In] ref PXC_Destination pDest);
        [DispId(1610743810)]
        string DestName { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(1610743812)]
        bool IsNamedDest { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(1610743813)]
        IPXC_FileSpec Target { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(1610743815)]
        int NewWindow { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In] set; }
        [DispId(1610743817)]
        IPXC_GoToETargetPath TargetPath { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.Interface)] get; }
    }
    

}
