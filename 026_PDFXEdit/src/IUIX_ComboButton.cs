/*
 * Declares the COM interface of a native button-like control that exposes a notification target
 * and a pressed state. Calls reach the native object through a vtable laid out in declaration
 * order, or through IDispatch by DispId.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace PDFXEdit
{
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [Guid("77FC3DBC-DB44-48C6-AC03-51E54646A4D9")]
    public interface IUIX_ComboButton : IUIX_ObjImpl
    {
        /// <summary>
        /// The base members are declared again with new so that this interface's own vtable starts
        /// with them. Reordering them would misroute every later call.
        /// </summary>
        [DispId(1610743808)]
        new IUIX_Obj Obj
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743808)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743809)]
        new void OnPreEvent(
            [In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender,
            [In] [MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743810)]
        new void OnEvent(
            [In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender,
            [In] [MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743811)]
        new void OnPostEvent(
            [In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender,
            [In] [MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

        /// <summary>
        /// The setter follows the getter in the vtable under the same DispId.
        /// </summary>
        [DispId(1610809344)]
        IUIX_Obj NotifyTarget
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809344)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809344)]
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        /// <summary>
        /// Pressed is marshaled as a VARIANT_BOOL in both directions. A failing HRESULT throws
        /// instead of returning a value.
        /// </summary>
        [DispId(1610809346)]
        bool Pressed
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809346)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809346)]
            [param: In]
            set;
        }
    }
}
