/*
 * Declares .NET views of COM interfaces for a page-preview control, its drawing callback, a
 * collection of page regions and a page selection, so managed code can call the native objects
 * behind them. Every member is bodyless and marked InternalCall, so the runtime forwards each call
 * to the COM object through these declarations. The control holds a document and hands each draw
 * stage to a callback that the caller supplies. Because these are ComImport interfaces, the order
 * of members inside each one sets the slot every call uses, so reordering, inserting or removing
 * members sends calls to the wrong native method.
 */
namespace PDFXEdit
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The GUID must match the native interface id, or the cast from a COM object to this interface
    /// fails at run time.
    /// </summary>
    [ComImport, Guid("7A9134A9-20F7-4D8D-806D-8DEFDF70029F"), TypeLibType(0x10c0)]
    public interface IPXV_PagesPreviewCtl : IUIX_ObjImpl
    {
        /// <summary>
        /// The first four members share the 0x6002 dispatch-id block, and the control's own members
        /// start at 0x60030000.
        /// </summary>
        [DispId(0x60020000)]
        IUIX_Obj Obj { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020001)]
        void OnPreEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        [DispId(0x60020002), MethodImpl(MethodImplOptions.InternalCall)]
        void OnEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        [DispId(0x60020003), MethodImpl(MethodImplOptions.InternalCall)]
        void OnPostEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        /// <summary>
        /// Setting Doc chooses which document the preview shows, and the string tips below hold
        /// text for when no page is selected or no document is set.
        /// </summary>
        [DispId(0x60030000)]
        IPXC_Document Doc { [DispId(0x60030000), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(0x60030000), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x60030002)]
        IPXV_PagesLayoutManager Layout { [DispId(0x60030002), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x60030003)]
        IPXC_OCContext OCContext { [DispId(0x60030003), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(0x60030003), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x60030005)]
        string NoPageSelTip { [return: MarshalAs(UnmanagedType.BStr)] [DispId(0x60030005), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x60030005), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x60030007)]
        string NoDocTip { [DispId(0x60030007), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030007)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// The icon is marshaled as a bare IUnknown, so any COM object can be passed and no typed
        /// interface is checked on the managed side.
        /// </summary>
        [DispId(0x60030009)]
        object NoDocTipIcon { [return: MarshalAs(UnmanagedType.IUnknown)] [DispId(0x60030009), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x60030009), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.IUnknown)] set; }
        /// <summary>
        /// Assigning a managed object here makes the native control call back into it while
        /// drawing, through IPXV_PagesPreviewDrawCallback.OnDrawPagesPreview.
        /// </summary>
        [DispId(0x6003000b)]
        IPXV_PagesPreviewDrawCallback DrawCallback { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000b)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000b)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        /// <summary>
        /// nFlags defaults to 0, so a caller may pass only the page index.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000d)]
        void InvalidatePage([In, ComAliasName("PDFXEdit.ULONG_T")] uint nPageIndex, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
        /// <summary>
        /// The rectangle is passed by reference and marked In, so its address is marshaled and no
        /// change is copied back to the caller's struct.
        /// </summary>
        [DispId(0x6003000e), MethodImpl(MethodImplOptions.InternalCall)]
        void InvalidatePageRect([In, ComAliasName("PDFXEdit.ULONG_T")] uint nPageIndex, [In] ref PXC_RectF stRects, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
    }

    /// <summary>
    /// InterfaceType value 1 is InterfaceIsIUnknown, so this interface has no IDispatch support and
    /// is called only through its vtable.
    /// </summary>
    [ComImport, TypeLibType(0x80), Guid("2E8AC7EF-B583-4C9D-B20A-C2B0CC95B43A"), InterfaceType((short) 1)]
    public interface IPXV_PagesPreviewDrawCallback
    {
        /// <summary>
        /// The control passes itself, the current drawing stage, the render context and the layout
        /// regions, so one callback object can serve several previews and tell the stages apart.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnDrawPagesPreview([In, MarshalAs(UnmanagedType.Interface)] IPXV_PagesPreviewCtl pPreview, [In] PXV_PagesViewDrawStage nStage, [In, MarshalAs(UnmanagedType.Interface)] IUIX_RenderContext pRC, [In, MarshalAs(UnmanagedType.Interface)] IPXV_PagesLayoutRegions pPageRegions);
    }

    /// <summary>
    /// The interface derives from IEnumerable, so a foreach over a regions object goes through the
    /// GetEnumerator declared below.
    /// </summary>
    [ComImport, Guid("701DB470-B5AE-441C-B0DD-30EB08295310"), TypeLibType(0x10c0)]
    public interface IPXV_PagesRegions : IEnumerable
    {
        /// <summary>
        /// Dispatch id -4 is the standard id for a new enumerator, and the custom marshaler wraps
        /// the returned native enumerator as a .NET IEnumerator.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
        /// <summary>
        /// Dispatch id 0 makes this indexer the default member, so a late-bound client can index
        /// the object directly.
        /// </summary>
        [DispId(0)]
        IPXV_PageRegion this[[In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex] { [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FDefaultBind), DispId(0)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [ComAliasName("PDFXEdit.ULONG_T")]
        [DispId(0x60020002)]
        uint Count { [DispId(0x60020002), MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        [DispId(0x60020003), MethodImpl(MethodImplOptions.InternalCall)]
        void Clear();
        /// <summary>
        /// Add takes a page index, while Remove takes a position within this collection, so after
        /// an Add the value to pass to Remove is that item's position and not its page number.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020004)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_PageRegion Add([In, ComAliasName("PDFXEdit.ULONG_T")] uint nPageIndex, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
        /// <summary>
        /// Add2 passes the on-page rectangle and the matrix by reference and as input only, the
        /// same way InvalidatePageRect passes its rectangle.
        /// </summary>
        [DispId(0x60020005), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_PageRegion Add2([In, ComAliasName("PDFXEdit.ULONG_T")] uint nPageIndex, [In] ref PXC_Rect stRectOnPage, [In] ref PXC_Matrix stMatrix, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
        /// <summary>
        /// Removing by position shifts later items, so code that removes several items by position
        /// is simplest to keep correct when it goes from the highest index down.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020006)]
        void Remove([In, ComAliasName("PDFXEdit.ULONG_T")] uint nItemIndex);
    }

    /// <summary>
    /// The members are declared in their dispatch-id order from 0x60020000 to 0x60020016, with
    /// Items in its own 0x6003 block at the end.
    /// </summary>
    [ComImport, Guid("C8C67FBD-6B9B-4FC3-A92A-99661D085A0A"), TypeLibType(0x10c0)]
    public interface IPXV_PagesSelection : IPXV_DocSelection
    {
        [DispId(0x60020000)]
        int ID { [DispId(0x60020000), MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x60020001)]
        int ClusterID { [DispId(0x60020001), MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x60020002), ComAliasName("PDFXEdit.ULONG_T")]
        uint Flags { [DispId(0x60020002), MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        [DispId(0x60020003)]
        bool IsEmpty { [DispId(0x60020003), MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x60020004)]
        bool IsVisible { [DispId(0x60020004), MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x60020005), MethodImpl(MethodImplOptions.InternalCall)]
        void Clear();
        [DispId(0x60020006)]
        bool CanCopy { [DispId(0x60020006), MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x60020007)]
        bool CanPaste { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020007)] get; }
        [DispId(0x60020008)]
        bool CanCut { [DispId(0x60020008), MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x60020009)]
        bool CanDelete { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020009)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002000a)]
        void Copy();
        [DispId(0x6002000b), MethodImpl(MethodImplOptions.InternalCall)]
        void Paste();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002000c)]
        void Cut();
        [DispId(0x6002000d), MethodImpl(MethodImplOptions.InternalCall)]
        void Delete();
        /// <summary>
        /// bAnimated defaults to false, and EnsureVisible below also defaults bAllowSmoothScroll to
        /// false, so both move without animation unless a caller asks for it.
        /// </summary>
        [DispId(0x6002000e), MethodImpl(MethodImplOptions.InternalCall)]
        void Show([In] bool bShow, [In] bool bAnimated = false);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002000f)]
        void EnsureVisible([In] bool bAllowSmoothScroll = false);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020010)]
        void Highlight();
        [DispId(0x60020011), MethodImpl(MethodImplOptions.InternalCall)]
        void StopHighlighting();
        [DispId(0x60020012), MethodImpl(MethodImplOptions.InternalCall)]
        void Redraw();
        [DispId(0x60020013), MethodImpl(MethodImplOptions.InternalCall)]
        void OnActivate();
        [DispId(0x60020014), MethodImpl(MethodImplOptions.InternalCall)]
        void OnDeactivate();
        [DispId(0x60020015), MethodImpl(MethodImplOptions.InternalCall)]
        void OnAdd([MarshalAs(UnmanagedType.Interface)] IPXV_Document pNewOwner);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020016)]
        void OnRemove([MarshalAs(UnmanagedType.Interface)] IPXV_Document pOldOwner);
        /// <summary>
        /// Items is read-only and returns the selected pages as a page-index list object instead of
        /// a managed array.
        /// </summary>
        [DispId(0x60030000)]
        IPXV_PageIndexesList Items { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x60030000), MethodImpl(MethodImplOptions.InternalCall)] get; }
    }
}
