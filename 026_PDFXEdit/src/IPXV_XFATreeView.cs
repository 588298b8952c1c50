/*
 * Extends IPXV_View for one kind of view. It repeats every IPXV_View member with the same order
 * and DispIds, then adds DocView as its single new method. The repetition is needed because a
 * ComImport interface's vtable comes only from its own declarations.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible)]
    [Guid("3116D512-3C69-454E-9040-8EE1652886C8")]
    [ComImport]
    public interface IPXV_XFATreeView : IPXV_View
    {
        /// <summary>
        /// From here through Panes the declarations copy IPXV_View member by member. Dropping or
        /// reordering any of them would move DocView into the wrong vtable slot.
        /// </summary>
        [DispId(1610743808)]
        IUIX_Obj Obj { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] [DispId(1610743808)] get; }

        /// <summary>
        /// The event methods keep IPXV_View's exact signatures, so the same marshaling applies
        /// whichever interface the call goes through.
        /// </summary>
        [DispId(1610743809)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnPreEvent(
            [In]
            [MarshalAs(UnmanagedType.Interface)]
            IUIX_Obj pSender, 
            [In]
            [MarshalAs(UnmanagedType.Interface)]
            IUIX_Event pEvent);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610743810)]
        void OnEvent(
            [In]
            [MarshalAs(UnmanagedType.Interface)]
            IUIX_Obj pSender, 
            [In]
            [MarshalAs(UnmanagedType.Interface)]
            IUIX_Event pEvent);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610743811)]
        void OnPostEvent(
            [In]
            [MarshalAs(UnmanagedType.Interface)]
            IUIX_Obj pSender, 
            [In]
            [MarshalAs(UnmanagedType.Interface)]
            IUIX_Event pEvent);

        [DispId(1610809344)]
        int ID { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(1610809344)] get; }

        [DispId(1610809345)]
        IPXV_View Parent { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] [DispId(1610809345)] get; }

        [DispId(1610809346)]
        IPXV_View Focus { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] [DispId(1610809346)] get; }

        [DispId(1610809347)]
        IPXV_ViewPanesCollection Panes { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] [DispId(1610809347)] get; }

        /// <summary>
        /// DocView passes an IPXV_DocumentView by ref: the caller's pointer is marshaled in, and
        /// whatever the native side stores back replaces the caller's variable.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610874880)]
        void DocView([MarshalAs(UnmanagedType.Interface)] ref IPXV_DocumentView pDocView);
    }
}
