/*
 * Declares .NET COM bindings for a pages view, a draw-callback sink and a visibility-changed
 * event, so managed code can drive the native viewer through runtime-callable wrappers. The pages
 * view exposes zooming, redraw and invalidation, annotation hit testing, cursor locking,
 * auto-scroll, snapping and info tips. Draw callbacks are handed to it for a drawing stage and are
 * later called with a render context and page regions. The event carries two number arrays of
 * pages that became visible or invisible. Warning 1591 is disabled because these public members
 * carry no XML documentation.
 */
#pragma warning disable 1591

namespace PDFXEdit
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    /// <summary>
    /// Declaration order fixes the vtable slots, because the runtime does not lay out inherited
    /// members of a ComImport interface. Obj through Panes sit in lower DispId groups and come
    /// first. Inserting, removing or reordering any member shifts every later slot and makes calls
    /// reach the wrong native function. The Guid must equal the native interface ID, or casting a
    /// COM object to this interface fails.
    /// </summary>
    [ComImport(), Guid("209EE7F1-1F4F-49EE-9F26-01D7118E48D1"), TypeLibType(0x10C0)]
    public interface IPXV_PagesView : IPXV_View
    {
        /// <summary>
        /// A property's getter and setter share one DispId. Late-bound callers dispatch by these
        /// numbers, so each must match the native type library.
        /// </summary>
        [DispId(0x60020000)]
        IUIX_Obj Obj { [DispId(0x60020000), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// The three event hooks share one signature and differ only by slot and DispId, so
        /// swapping their order silently routes a call to a different hook.
        /// </summary>
        [DispId(0x60020001), MethodImpl(MethodImplOptions.InternalCall)]
        void OnPreEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

        [DispId(0x60020002), MethodImpl(MethodImplOptions.InternalCall)]
        void OnEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

        [DispId(0x60020003), MethodImpl(MethodImplOptions.InternalCall)]
        void OnPostEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

        [DispId(0x60030000)]
        int ID { [DispId(0x60030000), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x60030001)]
        IPXV_View Parent { [DispId(0x60030001), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x60030002)]
        IPXV_View Focus { [DispId(0x60030002), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x60030003)]
        IPXV_ViewPanesCollection Panes { [DispId(0x60030003), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x60040000)]
        IPXV_DocumentView DocView { [DispId(0x60040000), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// Layout is writable, and the setter passes a layout manager interface pointer into the
        /// view under the same DispId as the getter.
        /// </summary>
        [DispId(0x60040001)]
        IPXV_PagesLayoutManager Layout { [DispId(0x60040001), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(0x60040001), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        /// <summary>
        /// The rectangle goes by reference as an in-parameter, so callers pass a tagRECT variable
        /// rather than a value.
        /// </summary>
        [DispId(0x60040003), MethodImpl(MethodImplOptions.InternalCall)]
        void RedrawRect([In] ref tagRECT stRect);

        [DispId(0x60040004), MethodImpl(MethodImplOptions.InternalCall)]
        void Redraw();

        /// <summary>
        /// nStage selects the drawing stage the callback is attached to, and nFlags defaults to 0.
        /// UnregisterDrawCallback takes the stage and the callback, while UnregisterDrawCallback2
        /// takes the callback alone.
        /// </summary>
        [DispId(0x60040005), MethodImpl(MethodImplOptions.InternalCall)]
        void RegisterDrawCallback([In] PXV_PagesViewDrawStage nStage, [In, MarshalAs(UnmanagedType.Interface)] IPXV_PagesViewDrawCallback pCallback, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);

        [DispId(0x60040006), MethodImpl(MethodImplOptions.InternalCall)]
        void UnregisterDrawCallback([In] PXV_PagesViewDrawStage nStage, [In, MarshalAs(UnmanagedType.Interface)] IPXV_PagesViewDrawCallback pCallback);

        [DispId(0x60040007), MethodImpl(MethodImplOptions.InternalCall)]
        void UnregisterDrawCallback2([In, MarshalAs(UnmanagedType.Interface)] IPXV_PagesViewDrawCallback pCallback);

        /// <summary>
        /// Every zoom method here defaults bAllowSmooth to false, so callers that omit it pass
        /// false.
        /// </summary>
        [DispId(0x60040008), MethodImpl(MethodImplOptions.InternalCall)]
        void ZoomInOut([In] bool bZoomIn, [In] bool bAllowSmooth = false);

        [DispId(0x60040009), MethodImpl(MethodImplOptions.InternalCall)]
        void SetZoom([In] PXV_ZoomMode nZoomMode, [In] double nZoomLevel, [In] bool bAllowSmooth = false);

        [DispId(0x6004000A), MethodImpl(MethodImplOptions.InternalCall)]
        void ZoomToRect([In] ref tagRECT stRect, [In] bool bZoomIn, [In] bool bAllowSmooth = false);

        /// <summary>
        /// stInPoint is required, but stDestPoint is marked Optional, so callers in languages that
        /// honour the attribute may leave it out.
        /// </summary>
        [DispId(0x6004000B), MethodImpl(MethodImplOptions.InternalCall)]
        void ZoomToPoint([In] double nZoomLevel, [In] ref tagPOINT stInPoint, [In, Optional] ref tagPOINT stDestPoint, [In] bool bAllowSmooth = false);

        [DispId(0x6004000C)]
        int Cursor { [DispId(0x6004000C), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x6004000C), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// IsCursorLocked has no setter here. LockCursor and UnlockCursor are the members that act
        /// on cursor locking.
        /// </summary>
        [DispId(0x6004000E)]
        bool IsCursorLocked { [DispId(0x6004000E), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x6004000F), MethodImpl(MethodImplOptions.InternalCall)]
        void LockCursor();

        [DispId(0x60040010), MethodImpl(MethodImplOptions.InternalCall)]
        void UnlockCursor();

        /// <summary>
        /// The page and device variants fill different out structs, PXC_Rect and tagRECT, so their
        /// results cannot be used interchangeably.
        /// </summary>
        [DispId(0x60040011), MethodImpl(MethodImplOptions.InternalCall)]
        void GetAnnotRectOnPage([In, MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot, [Out] out PDFXEdit.PXC_Rect stRect);

        [DispId(0x60040012), MethodImpl(MethodImplOptions.InternalCall)]
        void GetAnnotRectOnDevice([In, MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot, [Out] out tagRECT stRect);

        /// <summary>
        /// The hit-test code comes back through an out parameter. DefaultParameterValue(0) is only
        /// metadata here, and C# callers must still supply an out variable.
        /// </summary>
        [DispId(0x60040013), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_Annotation GetAnnotFromPt([In] ref tagPOINT stPoint, [Out, Optional, DefaultParameterValue(0)] out int nHitTestCode);

        [DispId(0x60040014), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_Annotation GetLinkFromPt([In] ref tagPOINT stPoint, [Out, Optional, DefaultParameterValue(0)] out int nHitTestCode);

        /// <summary>
        /// Takes no point of its own, and GetLastHitTestPt returns its tagPOINT directly as the
        /// result.
        /// </summary>
        [DispId(0x60040015), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_Annotation GetLastHitTestRes([Out, Optional, DefaultParameterValue(0)] out int nHitTestCode);

        [DispId(0x60040016), MethodImpl(MethodImplOptions.InternalCall)]
        tagPOINT GetLastHitTestPt();

        [DispId(0x60040017), MethodImpl(MethodImplOptions.InternalCall)]
        bool IsAnnotVisible([In, MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot);

        /// <summary>
        /// MouseCapture is read and assigned as an IPXV_Tool interface through one shared DispId.
        /// </summary>
        [DispId(0x60040018)]
        IPXV_Tool MouseCapture { [DispId(0x60040018), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(0x60040018), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        /// <summary>
        /// nDX and nDY are signed, so negative values are accepted by the signature.
        /// bIncrementalSpeed defaults to false, and AutoScrollStarted below is read-only.
        /// </summary>
        [DispId(0x6004001A), MethodImpl(MethodImplOptions.InternalCall)]
        void StartAutoScroll([In] int nDX, [In] int nDY, [In] bool bIncrementalSpeed = false);

        [DispId(0x6004001B), MethodImpl(MethodImplOptions.InternalCall)]
        void StopAutoScroll();

        [DispId(0x6004001C)]
        bool AutoScrollStarted { [DispId(0x6004001C), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x6004001D)]
        IPXC_OCContext OCContext { [DispId(0x6004001D), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x6004001E), MethodImpl(MethodImplOptions.InternalCall)]
        void InvalidatePages([In, MarshalAs(UnmanagedType.Interface)] IPXV_InvalidatePagesInfo pInvPagesInfo);

        /// <summary>
        /// nFlags defaults to 0 here and in InvalidatePageRects, while InvalidateAnnot defaults it
        /// to 1. Omitting the argument therefore passes different values to different methods.
        /// </summary>
        [DispId(0x6004001F), MethodImpl(MethodImplOptions.InternalCall)]
        void InvalidatePage([In, ComAliasName("PDFXEdit.ULONG_T")] uint nPageIndex, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);

        /// <summary>
        /// stRects crosses as a reference to a PXC_RectF, and nRectsCount is passed beside it
        /// unchanged.
        /// </summary>
        [DispId(0x60040020), MethodImpl(MethodImplOptions.InternalCall)]
        void InvalidatePageRects([In, ComAliasName("PDFXEdit.ULONG_T")] uint nPageIndex, [In] ref PDFXEdit.PXC_RectF stRects, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nRectsCount, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);

        [DispId(0x60040021), MethodImpl(MethodImplOptions.InternalCall)]
        void InvalidateAnnot([In, MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 1);

        [DispId(0x60040022), MethodImpl(MethodImplOptions.InternalCall)]
        void EnsureVisibleAnnot([In, MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot, [In] bool bAllowPartial = true);

        /// <summary>
        /// SnapParams and GridParams return structs by value. Editing fields of the returned copy
        /// does not change the view, but the copy can be passed to SnapPoint's optional ref
        /// parameters.
        /// </summary>
        [DispId(0x60040023)]
        PDFXEdit.PXV_SnapParams SnapParams { [DispId(0x60040023), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x60040024)]
        PDFXEdit.PXV_GridParams GridParams { [DispId(0x60040024), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// Reads ptIn and writes the result to ptOut. The two flag arguments and both parameter
        /// structs are optional, and the method returns a ULONG_T value.
        /// </summary>
        [DispId(0x60040025), MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")]
        uint SnapPoint([In, ComAliasName("PDFXEdit.ULONG_T")] uint nPageIdx, [In] ref PDFXEdit.PXC_Point ptIn, [Out] out PDFXEdit.PXC_Point ptOut, [In, Optional, ComAliasName("PDFXEdit.ULONG_T")] uint nAddFlags, [In, Optional, ComAliasName("PDFXEdit.ULONG_T")] uint nRemoveFlags, [In, Optional] ref PXV_SnapParams pSnapParams, [In, Optional] ref PXV_GridParams pGridParams);

        /// <summary>
        /// bForceUpdate defaults to false. HideSnapMark takes no arguments.
        /// </summary>
        [DispId(0x60040026), MethodImpl(MethodImplOptions.InternalCall)]
        void ShowSnapMark([In] ref PDFXEdit.PXV_SnapInfo stInfo, [In] bool bForceUpdate = false);

        [DispId(0x60040027), MethodImpl(MethodImplOptions.InternalCall)]
        void HideSnapMark();

        [DispId(0x60040028)]
        bool IsFullScreen { [DispId(0x60040028), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x60040029)]
        bool IsFullScreenPresentation { [DispId(0x60040029), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// sText is marshalled as a BSTR, and pIcon defaults to null. nFillColor and nBorderColor
        /// default to 0, but nTextColor has a different default.
        /// </summary>
        [DispId(0x6004002A), MethodImpl(MethodImplOptions.InternalCall)]
        void ShowInfoTip([In, MarshalAs(UnmanagedType.BStr)] string sText, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Icon pIcon = null, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFillColor = 0, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nBorderColor = 0, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nTextColor = 0xFFFFFFFF, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);

        [DispId(0x6004002B), MethodImpl(MethodImplOptions.InternalCall)]
        void HideInfoTip([In] bool bAnimated = true);
    }

    /// <summary>
    /// Implemented by the caller and passed to RegisterDrawCallback. It declares no DispIds, so its
    /// single method binds only by its position in the vtable.
    /// </summary>
    [ComImport(), Guid("FEEC0658-F359-4199-91D8-52DA801E5049"), InterfaceType(0x0001), TypeLibType(0x0080)]
    public interface IPXV_PagesViewDrawCallback
    {
        /// <summary>
        /// Receives the view, the stage, a render context and the laid-out page regions. An
        /// exception thrown by a managed implementation reaches native code as a failure HRESULT,
        /// because the method returns void.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnDrawPagesView([In, MarshalAs(UnmanagedType.Interface)] IPXV_PagesView pView, [In] PXV_PagesViewDrawStage nStage, [In, MarshalAs(UnmanagedType.Interface)] IUIX_RenderContext pRC, [In, MarshalAs(UnmanagedType.Interface)] IPXV_PagesLayoutRegions pPageRegions);
    }

    /// <summary>
    /// The same ordering rule applies. The six general event members come first with DispIds from
    /// 1610743808, which is 0x60020000 in decimal. The two page lists follow at 1610809344, which
    /// is 0x60030000.
    /// </summary>
    [ComImport(), Guid("7C1F0D81-0338-4F9F-BED8-C873A0A9A03E"), TypeLibType(0x10C0)]
    public interface IPXV_PagesVisibilityChangedEvent : IEvent
    {
        [DispId(1610743808)]
        int ID { [DispId(1610743808), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// Handled and Result are the only members of this event a receiver can write. Every other
        /// member is a getter.
        /// </summary>
        [DispId(1610743809)]
        bool Handled { [DispId(1610743809), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(1610743809), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// Param1, Param2 and Result carry the PARAM_T alias, which this binding maps to uint.
        /// </summary>
        [DispId(1610743811)]
        [ComAliasName("PDFXEdit.PARAM_T")]
        uint Param1 { [DispId(1610743811), MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.PARAM_T")] get; }

        [DispId(1610743812)]
        [ComAliasName("PDFXEdit.PARAM_T")]
        uint Param2 { [DispId(1610743812), MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.PARAM_T")] get; }

        [DispId(1610743813)]
        ICab ExData { [DispId(1610743813), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(1610743814)]
        [ComAliasName("PDFXEdit.PARAM_T")]
        uint Result { [DispId(1610743814), MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.PARAM_T")] get; [DispId(1610743814), MethodImpl(MethodImplOptions.InternalCall)] [param: In, ComAliasName("PDFXEdit.PARAM_T")] set; }

        /// <summary>
        /// PagesBecameVisible and PagesBecameInvisible are read-only and each returns an INumArray
        /// interface.
        /// </summary>
        [DispId(1610809344)]
        INumArray PagesBecameVisible { [DispId(1610809344), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(1610809345)]
        INumArray PagesBecameInvisible { [DispId(1610809345), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
    }
}
