/*
 * Declares a dual COM collection of annotations. It supports enumeration, indexed read access and
 * a count, plus in-place edits: clear, remove a run of items, insert one annotation, and copy from
 * another list.
 */
namespace PDFXEdit
{
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [Guid("75751C77-316F-447E-BA46-79F098261F6E")]
    public interface IPXC_AnnotsList : IEnumerable
    {
        /// <summary>
        /// DispId -4 is the standard new-enum id. The custom marshaler wraps the native
        /// IEnumVARIANT as a .NET IEnumerator so foreach works, and `new` hides the inherited
        /// IEnumerable method.
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [DispId(-4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();

        /// <summary>
        /// DispId 0 makes this the default member. The index is unsigned, so negative values cannot
        /// be passed.
        /// </summary>
        [IndexerName("Item")]
        [DispId(0)]
        IPXC_Annotation this[[In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex]
        {
            [DispId(0)]
            [TypeLibFunc(TypeLibFuncFlags.FUiDefault)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(1610743810)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint Count
        {
            [DispId(1610743810)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }

        [DispId(1610743811)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void Clear();

        /// <summary>
        /// Without nCount, one item is removed starting at nIndex.
        /// </summary>
        [DispId(1610743812)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void Remove([In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nCount = 1u);

        /// <summary>
        /// When nIndex is omitted, the native side receives uint.MaxValue.
        /// </summary>
        [DispId(1610743813)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void Insert([In][MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pItems, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex = 0xFFFFFFFFu);

        [DispId(1610743814)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void CopyFrom([In][MarshalAs(UnmanagedType.Interface)] IPXC_AnnotsList pSrc);
    }
}
