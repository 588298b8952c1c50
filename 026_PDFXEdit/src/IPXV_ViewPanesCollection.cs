/*
 * Wraps the COM collection of a view's panes. It can be enumerated with foreach, indexed by
 * number, counted, and asked for an active pane or its layout object. Callers can query whether a
 * pane is visible or hidden, and show, hide or remove a given pane. Two of the queries are
 * parameterized properties, so they appear as get_ methods rather than C# properties.
 */
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
    [Guid("D0BCE7AC-1387-4C70-9184-912EB94AE3ED")]
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible)]
    public interface IPXV_ViewPanesCollection : IEnumerable
    {
        /// <summary>
        /// DispId -4 is the standard COM slot for _NewEnum. The custom marshaler turns the returned
        /// IEnumVARIANT into an IEnumerator, and new hides IEnumerable.GetEnumerator so foreach
        /// uses this marshaled version.
        /// </summary>
        [DispId(-4)]
        [TypeLibFunc(1)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        new IEnumerator GetEnumerator();

        /// <summary>
        /// DispId 0 marks the indexer as the collection's default member, so late-bound callers can
        /// index the object directly; the index is unsigned.
        /// </summary>
        [DispId(0)]
        IPXV_View this[
            [In]
            [ComAliasName("PDFXEdit.ULONG_T")]
            uint nIndex]
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [TypeLibFunc(512)]
            [DispId(0)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(1610743810)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint Count { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: ComAliasName("PDFXEdit.ULONG_T")] [DispId(1610743810)] get; }

        /// <summary>
        /// get_Active is a parameterized property declared as a method. Callers that omit nID pass
        /// -1.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [SpecialName]
        [DispId(1610743811)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_View get_Active([In]int nID = -1);

        [DispId(1610743812)]
        IUIX_Layout Layout
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610743812)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Remove, Hide and Show each take the pane as an [In] interface pointer and return
        /// nothing.
        /// </summary>
        [DispId(1610743813)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Remove(
            [In]
            [MarshalAs(UnmanagedType.Interface)]
            IPXV_View pPane);

        /// <summary>
        /// bAnimated defaults to false, so a one-argument Hide(pane) call passes false.
        /// </summary>
        [DispId(1610743814)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Hide(
            [In]
            [MarshalAs(UnmanagedType.Interface)]
            IPXV_View pPane, 
            [In]
            bool bAnimated = false);

        /// <summary>
        /// bHighlight defaults to false, so a one-argument Show(pane) call passes false.
        /// </summary>
        [DispId(1610743815)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Show(
            [In]
            [MarshalAs(UnmanagedType.Interface)]
            IPXV_View pPane, 
            [In]
            bool bHighlight = false);

        /// <summary>
        /// IsVisible and IsHidden are both parameterized properties declared as get_ methods and
        /// asked per pane.
        /// </summary>
        [DispId(1610743816)]
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool get_IsVisible(
            [In]
            [MarshalAs(UnmanagedType.Interface)]
            IPXV_View pPane);

        [DispId(1610743817)]
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool get_IsHidden(
            [In]
            [MarshalAs(UnmanagedType.Interface)]
            IPXV_View pPane);
    }
}
