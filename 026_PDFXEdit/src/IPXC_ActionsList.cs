/*
 * Wraps a native collection of PDF actions that callers read by count and unsigned index, edit by
 * position, and extend with helpers that each build one action from a script, destination, file
 * name or URI. The list also converts to and from PDF objects: some methods work on a variant
 * alone, others also take an IPXS_Document storage, and CopyTo targets another IPXC_Document.
 * Every member is an IUnknown vtable call, so the declared order must not change.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;

    [ComImport, Guid("772575E5-74CA-4CBD-ACAE-E0C66B55572B"), InterfaceType(1), TypeLibType((short) 0x80)]
    public interface IPXC_ActionsList
    {
        [DispId(0x60010000), ComAliasName("PDFXEdit.ULONG_T")]
        uint Count { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }

        /// <summary>
        /// DispId 0 marks the indexer as the interface's default member. Because Index is unsigned,
        /// no negative value can be passed. If the native call fails, its HRESULT comes back as an
        /// exception.
        /// </summary>
        [DispId(0)]
        IPXC_Action this[[In, ComAliasName("PDFXEdit.ULONG_T")] uint Index] { [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(0x200)] [return: MarshalAs(UnmanagedType.Interface)] get; }


        [MethodImpl(MethodImplOptions.InternalCall)]
        void Remove([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Insert([In, ComAliasName("PDFXEdit.ULONG_T")] uint nPos, [In, MarshalAs(UnmanagedType.Interface)] IPXC_Action pAction);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoveAll();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_ActionsList Clone();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXS_PDFVariant SerializeActions([In, MarshalAs(UnmanagedType.Interface)] IPXS_Document pStorage);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RestoreActions([In, MarshalAs(UnmanagedType.Interface)] IPXS_Document pStorage, [In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pVar);
        /// <summary>
        /// CopyTo's trailing parameters have C# defaults, so a call that passes only pDestDoc sends
        /// bIndirect=false and a null pRemap to the native method.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXS_PDFVariant CopyTo([In, MarshalAs(UnmanagedType.Interface)] IPXC_Document pDestDoc, [In] bool bIndirect = false, [In, MarshalAs(UnmanagedType.Interface)] IPXC_RemapCallback pRemap = null);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Load([In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pDict);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXS_PDFVariant Save([In] bool bIndirect);
        /// <summary>
        /// Each Add method hands back the native action typed only as IPXC_Action. Casting it to a
        /// specific interface such as IPXC_Action_URI queries the object and throws
        /// InvalidCastException if that interface is unsupported.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_Action AddJavaScript([In, MarshalAs(UnmanagedType.BStr)] string pScript);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_Action AddGoto([In] PXC_Destination sDest);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_Action AddGotoNamed([In, MarshalAs(UnmanagedType.BStr)] string pNamedDest);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_Action AddGotoR([In, MarshalAs(UnmanagedType.BStr)] string pFileName, [In] PXC_Destination sDest);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_Action AddGotoRNamed([In, MarshalAs(UnmanagedType.BStr)] string pFileName, [In, MarshalAs(UnmanagedType.BStr)] string pNamedDest);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_Action AddURI([In, MarshalAs(UnmanagedType.BStr)] string pURI);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_Action AddLaunch([In, MarshalAs(UnmanagedType.BStr)] string pFileName);
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool IsEqual([In, MarshalAs(UnmanagedType.Interface)] IPXC_ActionsList pAct);
    }


}
