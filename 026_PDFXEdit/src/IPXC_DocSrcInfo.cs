/*
 * Declares a dual COM interface that reports where a document came from. It exposes display titles
 * and file names as strings, file and name objects as interface wrappers, and a dirty flag. Three
 * custom name properties can also be assigned. Every call goes to the unmanaged object, and since
 * the interface is dual, it can be reached through the vtable, which depends on member order, or
 * through IDispatch using the DispIds shown.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("DF68A980-B679-48CF-ADF3-951AD4BD343B"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface IPXC_DocSrcInfo
    {
        [DispId(0x60020000)]
        string DispTitle { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x60020001)]
        string DispFileTitle { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020001)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x60020002)]
        string DispFileName { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020002)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x60020003)]
        string ActualFileName { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020003)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x60020004)]
        IAFS_Name FileName { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020004)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Each settable property uses one DispId for both its getter and setter, and the next
        /// property's DispId is two higher. As a result, 0x60020006, 0x60020008 and 0x6002000a are
        /// not used by any member here.
        /// </summary>
        [DispId(0x60020005)]
        string CustDispTitle { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020005)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020005)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x60020007)]
        string CustDispFileName { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020007)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020007)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x60020009)]
        string CustFileName { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020009)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020009)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// TempFileName has only a getter, so unlike the Cust* properties above it cannot be
        /// assigned through this interface.
        /// </summary>
        [DispId(0x6002000b)]
        string TempFileName { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002000b)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x6002000c)]
        IAFS_File File { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002000c)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x6002000d)]
        bool IsDirty { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002000d)] get; }
    }
}
