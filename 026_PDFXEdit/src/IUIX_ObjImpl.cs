/*
 * Binds a native UI object's implementation to .NET: Obj gets the IUIX_Obj it belongs to, and
 * three hooks each receive the sending object and the event. IUIX_OriginSelector repeats these
 * members in the same order with the same DispIds, so a change here must be mirrored there.
 */
namespace PDFXEdit
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System;

    [TypeLibType((short)4288), Guid("A4F44B54-E71F-41F9-95E7-401437931922")]
    [ComImport]
    public interface IUIX_ObjImpl
    {
        [DispId(0x60010000)]
        IUIX_Obj Obj { [DispId(0x60010000), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010001)]
        void OnPreEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010002)]
        void OnEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010003)]
        void OnPostEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
    }
}
