/*
 * Declares a view in the editor's UI. It exposes its UI object and three event hooks (pre, main
 * and post) that each receive a sender and an event. It also gives its ID, its parent view, its
 * focused view and its pane collection. Parent and Focus return the same interface, so code can
 * walk from view to view without casting.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible)]
    [Guid("92E704C0-CC84-41F2-97CB-EDCCA380EC25")]
    [ComImport]
    public interface IPXV_View : IUIX_ObjImpl
    {
        /// <summary>
        /// ComImport interfaces get no vtable slots from base interfaces. Every slot of the native
        /// interface is therefore declared here in order, starting with Obj and the three event
        /// methods, and moving any of them shifts the later members into wrong slots.
        /// </summary>
        [DispId(1610743808)]
        IUIX_Obj Obj
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610743808)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// OnPreEvent, OnEvent and OnPostEvent share one signature. Sender and event are both [In]
        /// interface pointers, and nothing is returned through them.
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

        [DispId(1610743810)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnEvent(
            [In]
            [MarshalAs(UnmanagedType.Interface)]
            IUIX_Obj pSender, 
            [In]
            [MarshalAs(UnmanagedType.Interface)]
            IUIX_Event pEvent);

        [DispId(1610743811)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnPostEvent(
            [In]
            [MarshalAs(UnmanagedType.Interface)]
            IUIX_Obj pSender, 
            [In]
            [MarshalAs(UnmanagedType.Interface)]
            IUIX_Event pEvent);

        [DispId(1610809344)]
        int ID { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(1610809344)] get; }

        /// <summary>
        /// Parent and Focus both return IPXV_View, so one interface serves for climbing toward the
        /// parent or reaching the focused view.
        /// </summary>
        [DispId(1610809345)]
        IPXV_View Parent { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] [DispId(1610809345)] get; }

        [DispId(1610809346)]
        IPXV_View Focus { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] [DispId(1610809346)] get; }

        /// <summary>
        /// Panes returns the IPXV_ViewPanesCollection used to list, show, hide and remove the
        /// view's panes.
        /// </summary>
        [DispId(1610809347)]
        IPXV_ViewPanesCollection Panes { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] [DispId(1610809347)] get; }
    }
}
