/*
 * Gives thread actions a typed COM interface with nothing beyond the shared action members,
 * repeated in slot order because an imported IUnknown interface lists every inherited vtable entry
 * itself.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;

    [ComImport, InterfaceType(1), TypeLibType((short) 0x80), Guid("CEC8A3C1-6778-4E6F-8C3A-4F48108C9EC4")]
    public interface IPXC_Action_Thread : IPXC_Action
    {
        [DispId(0x60010000), ComAliasName("PDFXEdit.ULONG_T")]
        uint Type { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }

        [DispId(0x60010001)]
        bool IsValid { [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x60010002)]
        IPXS_PDFVariant PDFObject { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// IsEqual accepts any IPXC_Action, and COM interop marshals its bool result as a
        /// VARIANT_BOOL by default.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool IsEqual([In, MarshalAs(UnmanagedType.Interface)] IPXC_Action pAct);
    }


}
