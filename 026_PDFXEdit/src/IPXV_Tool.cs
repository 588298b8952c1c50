/*
 * Declares the COM contract through which the host drives a tool. The host reads the tool's ID,
 * name, description and feature value, and asks whether the tool is enabled for a pages view,
 * exclusive for a document or able to activate for a document. It then notifies the tool of
 * activation, deactivation, view events and finalization. The COM object behind the interface
 * implements every member, so each call crosses into native code with no managed body. Declaration
 * order fixes the dual interface's vtable slots, so reordering or inserting members breaks calls
 * into existing objects.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
    /// <summary>
    /// Casting a COM object to this type makes the runtime call QueryInterface with this Guid.
    /// </summary>
    [Guid("211AAF91-E97A-454C-9669-EDAEC904E16D")]
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible)]
    public interface IPXV_Tool
    {
        [DispId(1610743808)]
        int ID
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610743808)]
            get;
        }
        [DispId(1610743809)]
        string Name
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(1610743809)]
            get;
        }
        [DispId(1610743810)]
        string Description
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(1610743810)]
            get;
        }
        /// <summary>
        /// ComAliasName only records the native type name and does not change marshaling, so
        /// Features arrives as a plain 32-bit unsigned value.
        /// </summary>
        [DispId(1610743811)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint Features
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            [DispId(1610743811)]
            get;
        }
        /// <summary>
        /// A C# interface can hold only one indexer, so this parameterized IsEnabled property takes
        /// the indexer slot and IndexerName keeps its COM name; callers write tool[view].
        /// </summary>
        [IndexerName("IsEnabled")]
        [DispId(1610743812)]
        bool this[
            [In]
            [MarshalAs(UnmanagedType.Interface)]
            IPXV_PagesView pView]
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610743812)]
            get;
        }

        /// <summary>
        /// IsExclusive is a second parameterized property. With the indexer already used, it is
        /// declared as a SpecialName get_ method and called directly as get_IsExclusive(doc).
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [SpecialName]
        [DispId(1610743813)]
        bool get_IsExclusive(
            [In]
            [MarshalAs(UnmanagedType.Interface)]
            IPXV_Document pDoc);

        /// <summary>
        /// The flags word is passed through unchanged as a uint alongside the document.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610743814)]
        void OnActivated(
            [In]
            [MarshalAs(UnmanagedType.Interface)]
            IPXV_Document pDoc, 
            [In]
            [ComAliasName("PDFXEdit.ULONG_T")]
            uint nFlags);

        [DispId(1610743815)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnDeactivated(
            [In]
            [MarshalAs(UnmanagedType.Interface)]
            IPXV_Document pDoc, 
            [In]
            [ComAliasName("PDFXEdit.ULONG_T")]
            uint nFlags);

        [DispId(1610743816)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnFinalize();

        /// <summary>
        /// Both the view and the event are [In] interface pointers, so the tool cannot hand a
        /// replacement object back through them.
        /// </summary>
        [DispId(1610743817)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnProcessViewEvent(
            [In]
            [MarshalAs(UnmanagedType.Interface)]
            IPXV_PagesView pView, 
            [In]
            [MarshalAs(UnmanagedType.Interface)]
            IUIX_Event pEvent);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610743818)]
        bool CanActivateForDocument(
            [In]
            [MarshalAs(UnmanagedType.Interface)]
            IPXV_Document pDoc);
    }
}
