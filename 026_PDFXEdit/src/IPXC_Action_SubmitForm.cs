/*
 * Exposes a native submit-form action only through the general action members, restated in the
 * same order as in the other action interfaces so the IUnknown vtable slots line up with the
 * native object.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;

    [ComImport, InterfaceType(1), Guid("4DCA199D-3102-48EB-B49E-BD4324A16E67"), TypeLibType((short) 0x80)]
    public interface IPXC_Action_SubmitForm : IPXC_Action
    {
        [DispId(0x60010000), ComAliasName("PDFXEdit.ULONG_T")]
        uint Type { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }

        [DispId(0x60010001)]
        bool IsValid { [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x60010002)]
        IPXS_PDFVariant PDFObject { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// A failing HRESULT from the native side surfaces as a .NET exception, because no method
        /// here is marked to preserve its signature.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool IsEqual([In, MarshalAs(UnmanagedType.Interface)] IPXC_Action pAct);
    }


}
