/*
 * Declares a COM collection of IUIX_Obj items that .NET reaches through runtime-supplied calls
 * into the native object, so reads, inserts and clears all act on native state. COM vtable slots
 * follow member declaration order, so adding, removing or reordering members changes which native
 * method each call reaches.
 */
namespace PDFXEdit
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System;
    using System.Collections;

    [TypeLibType((short)4288), Guid("2A6B0EFB-F95A-4D9B-87F3-8BDAFB073E77")]
    [ComImport]
    public interface IUIX_ObjCollection : IEnumerable
    {
        /// <summary>
        /// The custom marshaler wraps the native enumerator as an IEnumerator, which lets foreach
        /// walk the items.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc((short)1), DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();

        [DispId(0)]
        IUIX_Obj this[[In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0), TypeLibFunc((short)0x200)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Count and the indexer take uint while GetItemIndex and Insert use int, so code mixing
        /// them needs casts.
        /// </summary>
        [DispId(1610743810), ComAliasName("PDFXEdit.ULONG_T")]
        uint Count { [MethodImpl(MethodImplOptions.InternalCall), DispId(1610743810)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610743811)]
        int GetItemIndex([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pObj);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610743812)]
        void Insert([In] int nIndexBefore, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pObj);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610743813)]
        void Add([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pObj);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610743814)]
        void DestroyAll();
    }
}
