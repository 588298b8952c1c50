/*
 * Gives a native COM sound action a typed managed view, reached by casting an IPXC_Action
 * reference, which the runtime turns into a QueryInterface for the IID below. The general members
 * shared by every action interface here (Type, IsValid, PDFObject, IsEqual) come first. An
 * imported interface's vtable does not pick up inherited members, so they must stay first and in
 * this order. The Sound, Volume and Flags accessors follow.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;

    /// <summary>
    /// InterfaceType(1) makes this an IUnknown-only vtable interface, so calls bind by slot order
    /// and not by DispId.
    /// </summary>
    [ComImport, Guid("45F9CDD6-F503-45F6-92A1-6EF19CFF2556"), InterfaceType(1), TypeLibType((short) 0x80)]
    public interface IPXC_Action_Sound : IPXC_Action
    {
        [DispId(0x60010000), ComAliasName("PDFXEdit.ULONG_T")]
        uint Type { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }

        [DispId(0x60010001)]
        bool IsValid { [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x60010002)]
        IPXS_PDFVariant PDFObject { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [MethodImpl(MethodImplOptions.InternalCall)]
        bool IsEqual([In, MarshalAs(UnmanagedType.Interface)] IPXC_Action pAct);

        [DispId(0x60020000)]
        IPXC_Sound Sound { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        [DispId(0x60020002)]
        double Volume { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }


        [DispId(0x60020004), ComAliasName("PDFXEdit.ULONG_T")]
        uint Flags { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, ComAliasName("PDFXEdit.ULONG_T")] set; }
    }


}
