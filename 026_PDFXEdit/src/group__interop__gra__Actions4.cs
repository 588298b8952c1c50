/*
 * Declares typed COM views for transition and URI actions, both derived from IPXC_Action. Each
 * starts with the shared action members, because an IUnknown-style imported interface has to list
 * inherited vtable slots itself. The URI view then adds read-write URI and IsMap properties.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;

    [InterfaceType(1), TypeLibType((short) 0x80), Guid("4B2CB135-9D33-475D-932C-2AEA4CFFF7F2"), ComImport]
    public interface IPXC_Action_Transition : IPXC_Action
    {
        [DispId(0x60010000), ComAliasName("PDFXEdit.ULONG_T")]
        uint Type { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }

        [DispId(0x60010001)]
        bool IsValid { [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x60010002)]
        IPXS_PDFVariant PDFObject { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [MethodImpl(MethodImplOptions.InternalCall)]
        bool IsEqual([In, MarshalAs(UnmanagedType.Interface)] IPXC_Action pAct);
    }

    /// <summary>
    /// Members with 0x6001xxxx DispIds are the shared action members, and 0x6002xxxx ones belong to
    /// this interface. Adding or reordering any of them shifts later slots and routes calls to the
    /// wrong native function.
    /// </summary>
    [TypeLibType((short) 0x80), InterfaceType(1), Guid("8D4C2647-45E2-4113-8087-DFA81A534109"), ComImport]
    public interface IPXC_Action_URI : IPXC_Action
    {
        [DispId(0x60010000), ComAliasName("PDFXEdit.ULONG_T")]
        uint Type { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }

        [DispId(0x60010001)]
        bool IsValid { [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x60010002)]
        IPXS_PDFVariant PDFObject { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [MethodImpl(MethodImplOptions.InternalCall)]
        bool IsEqual([In, MarshalAs(UnmanagedType.Interface)] IPXC_Action pAct);


        /// <summary>
        /// The URI string crosses as a BSTR in both directions, and the marshaller converts it to
        /// and from a managed string.
        /// </summary>
        [DispId(0x60020000)]
        string URI { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(0x60020002)]
        bool IsMap { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
    }


}
