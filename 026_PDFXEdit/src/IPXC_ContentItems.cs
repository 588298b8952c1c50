/*
 * Declares the COM interface to an indexed, editable list of content items. Callers read Count,
 * fetch an item by index or enumerate the list, and read or replace per-item data (a type, a
 * transformation matrix and four state objects) either by index or by passing the item itself. The
 * list is changed through deletes, inserts and moves by position. Every member runs in the
 * unmanaged object. Because the interface is IUnknown-based, the runtime binds each member by its
 * order in this declaration, so members must not be reordered, removed or inserted.
 */
namespace PDFXEdit
{
    using System;
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("61AA40E0-1B28-474E-9933-87B0C63D8067"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeLibType(TypeLibTypeFlags.FNonExtensible)]
    public interface IPXC_ContentItems
    {
        /// <summary>
        /// ULONG_T is an unsigned 32-bit value, so Count and every index or count parameter below
        /// is a uint and can never be negative.
        /// </summary>
        [DispId(1), ComAliasName("PDFXEdit.ULONG_T")]
        uint Count { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        /// <summary>
        /// DispId 0 marks this indexer as the default member, so list[i] returns the item as an
        /// interface wrapper around the unmanaged object.
        /// </summary>
        [DispId(0)]
        IPXC_ContentItem this[[In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex] { [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FUiDefault)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// The custom marshaler turns the object's COM enumerator into a .NET IEnumerator. C#
        /// foreach binds to any public GetEnumerator method, so foreach works over this interface
        /// even though it does not implement IEnumerable.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();
        /// <summary>
        /// These SpecialName get_/set_ methods stand in for indexed COM properties, which C# cannot
        /// declare by name. Callers call them as methods, for example get_ItemCTM(3) followed by
        /// set_ItemCTM(3, ref m).
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        PXC_CIType get_ItemType([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        PXC_Matrix get_ItemCTM([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);
        /// <summary>
        /// The matrix is passed by ref, so the argument must be an assignable variable; a property
        /// value or a method result cannot be passed directly.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_ItemCTM([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In] ref PXC_Matrix pMatrix);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, TypeLibFunc(TypeLibFuncFlags.FHidden)] [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_GState get_ItemGState([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FHidden), SpecialName]
        void set_ItemGState([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In, MarshalAs(UnmanagedType.Interface)] IPXC_GState ppState);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, TypeLibFunc(TypeLibFuncFlags.FHidden)] [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_CState get_ItemCState([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void set_ItemCState([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In, MarshalAs(UnmanagedType.Interface)] IPXC_CState ppState);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, TypeLibFunc(TypeLibFuncFlags.FHidden)] [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_TState get_ItemTState([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FHidden), SpecialName]
        void set_ItemTState([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In, MarshalAs(UnmanagedType.Interface)] IPXC_TState ppState);
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FHidden), SpecialName] [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_EState get_ItemEState([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FHidden), SpecialName]
        void set_ItemEState([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In, MarshalAs(UnmanagedType.Interface)] IPXC_EState ppState);
        /// <summary>
        /// This and the following *2 methods take an IPXC_ContentItem reference in place of an
        /// index. Like the index-based state accessors, they are marked FHidden, so type-library
        /// browsers do not list them.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FHidden), SpecialName] [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_GState get_ItemGState2([In, MarshalAs(UnmanagedType.Interface)] IPXC_ContentItem pCI);
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FHidden), SpecialName]
        void set_ItemGState2([In, MarshalAs(UnmanagedType.Interface)] IPXC_ContentItem pCI, [In, MarshalAs(UnmanagedType.Interface)] IPXC_GState ppState);
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FHidden), SpecialName] [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_CState get_ItemCState2([In, MarshalAs(UnmanagedType.Interface)] IPXC_ContentItem pCI);
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FHidden), SpecialName]
        void set_ItemCState2([In, MarshalAs(UnmanagedType.Interface)] IPXC_ContentItem pCI, [In, MarshalAs(UnmanagedType.Interface)] IPXC_CState ppState);
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FHidden), SpecialName] [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_TState get_ItemTState2([In, MarshalAs(UnmanagedType.Interface)] IPXC_ContentItem pCI);
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FHidden), SpecialName]
        void set_ItemTState2([In, MarshalAs(UnmanagedType.Interface)] IPXC_ContentItem pCI, [In, MarshalAs(UnmanagedType.Interface)] IPXC_TState ppState);
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FHidden), SpecialName] [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_EState get_ItemEState2([In, MarshalAs(UnmanagedType.Interface)] IPXC_ContentItem pCI);
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FHidden), SpecialName]
        void set_ItemEState2([In, MarshalAs(UnmanagedType.Interface)] IPXC_ContentItem pCI, [In, MarshalAs(UnmanagedType.Interface)] IPXC_EState ppState);
        /// <summary>
        /// nCount defaults to 1, so DeleteItems(5) passes a count of 1, and DeleteItems(5, 3)
        /// passes a start of 5 with a count of 3.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DeleteItems([In, ComAliasName("PDFXEdit.ULONG_T")] uint nStartIndex, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nCount = 1);
        [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_ContentItem InsertNewItem([In, ComAliasName("PDFXEdit.ULONG_T")] uint nInsertBefore, [In] PXC_CIType nType);
        /// <summary>
        /// Unlike InsertNewItem, the position is given by an existing item plus a bBefore flag
        /// rather than by an index.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_ContentItem InsertNewItem2([In, MarshalAs(UnmanagedType.Interface)] IPXC_ContentItem pRef, [In] bool bBefore, [In] PXC_CIType nType);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void MoveItems([In, ComAliasName("PDFXEdit.ULONG_T")] uint nStartIndex, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nCount, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nInsertBefore);
        [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_ContentItem GetItemForEditing([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);
    }
}
