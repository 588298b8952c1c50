/*
 * Exposes a native selector control through COM: the inherited event hooks come first, then a
 * notify target, a set of int colours, stroke width, corner radius, tooltip text and selected
 * index, each read and written directly on the native object. A ComImport interface does not take
 * its base's vtable slots in .NET, so the four IUIX_ObjImpl members are declared again with new,
 * in the same order and with the same DispIds. Each get/set pair shares one DispId, which is how
 * COM ties a property's reader to its writer.
 */
namespace PDFXEdit
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System;

    [TypeLibType((short)4288), Guid("73075CBA-0FA9-4A85-9922-EE773B6C9FDC")]
    [ComImport]
    public interface IUIX_OriginSelector : IUIX_ObjImpl
    {
        /// <summary>
        /// These redeclarations must stay first and in base order; moving one shifts every later
        /// slot and sends calls to the wrong native method.
        /// </summary>
        [DispId(0x60010000)]
        new IUIX_Obj Obj { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010000)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010001)]
        new void OnPreEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010002)]
        new void OnEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010003)]
        new void OnPostEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        /// <summary>
        /// NotifyTarget is marshaled as an interface pointer in both directions, so setting it
        /// hands the native side a COM reference to the given IUIX_Obj.
        /// </summary>
        [DispId(0x60020000)]
        IUIX_Obj NotifyTarget
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)] [return: MarshalAs(UnmanagedType.Interface)] get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)] [param: In, MarshalAs(UnmanagedType.Interface)] set;
        }
        /// <summary>
        /// The colour properties are plain ints with no packing shown here, so values pass to and
        /// from the native side unchanged.
        /// </summary>
        [DispId(0x60020002)]
        int StrokeColor
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020002)] get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020002)] [param: In] set;
        }
        [DispId(0x60020004)]
        int FillColor
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020004)] get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020004)] [param: In] set;
        }
        [DispId(0x60020006)]
        int PressFillColor
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020006)] get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020006)] [param: In] set;
        }
        [DispId(0x60020008)]
        int SelFillColor
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020008)] get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020008)] [param: In] set;
        }
        [DispId(0x6002000a)]
        int HotFillColor
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002000a)] get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002000a)] [param: In] set;
        }
        [DispId(0x6002000c)]
        int HotSelFillColor
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002000c)] get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002000c)] [param: In] set;
        }
        [DispId(0x6002000e)]
        int StrokeWidth
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002000e)] get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002000e)] [param: In] set;
        }
        [DispId(0x60020010)]
        int RoundRadius
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020010)] get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020010)] [param: In] set;
        }
        /// <summary>
        /// Tooltip crosses the boundary as a BSTR both ways, so the interop layer converts between
        /// it and a .NET string on every get and set.
        /// </summary>
        [DispId(0x60020012)]
        string Tooltip
        {
            [DispId(0x60020012), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get;
            [DispId(0x60020012), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set;
        }
        [DispId(0x60020014)]
        int SelIndex
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020014)] get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020014)] [param: In] set;
        }
    }
}
