/*
 * Declares COM interop interfaces for page-level objects: a rectangular selection on a page, a
 * page region with a rectangle and a matrix, a page-size control inside a dialog, a text selection
 * kept as character ranges, and a page thumbnails view. Each interface is bound by its Guid to a
 * native COM object. These interfaces cannot be constructed in managed code, so instances come
 * from native calls. Every call goes through the interface's slot layout, which follows
 * declaration order. The dual interfaces can also be reached through IDispatch, while the text
 * selection is IUnknown-only.
 */
namespace PDFXEdit
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Member order here fixes the slot order of native calls, so moving, adding or removing a
    /// member shifts every later slot. Members marked new restate ones from IPXV_DocSelection so
    /// that they also hold their place in this interface's own layout.
    /// </summary>
    [ComImport, Guid("9CCBEF77-C177-4CC5-AC3E-18B08E29D628"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IPXV_PageRectSelection : IPXV_DocSelection
    {
        new int ID { get; }

        new int ClusterID { get; }

        /// <summary>
        /// ULONG_T is carried only as an alias on a 32-bit unsigned value. Flags is read-only here,
        /// with no setter slot.
        /// </summary>
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint Flags { [return: ComAliasName("PDFXEdit.ULONG_T")] get; }

        bool IsEmpty { get; }

        bool IsVisible { get; }

        void Clear();

        new bool CanCopy { get; }

        new bool CanPaste { get; }

        new bool CanCut { get; }

        new bool CanDelete { get; }

        new void Copy();

        new void Paste();

        new void Cut();

        new void Delete();

        /// <summary>
        /// Callers that omit bAnimated, or bAllowSmoothScroll on EnsureVisible, pass false.
        /// </summary>
        void Show(bool bShow, bool bAnimated = false);

        void EnsureVisible(bool bAllowSmoothScroll = false);

        void Highlight();

        void StopHighlighting();

        void Redraw();

        void OnActivate();

        void OnDeactivate();

        void OnAdd([MarshalAs(UnmanagedType.Interface)] IPXV_Document pNewOwner);

        void OnRemove([MarshalAs(UnmanagedType.Interface)] IPXV_Document pOldOwner);

        [ComAliasName("PDFXEdit.ULONG_T")]
        uint PageIndex { [return: ComAliasName("PDFXEdit.ULONG_T")] get; }

        PXC_Rect PageRect { get; }

        /// <summary>
        /// The rectangle is passed by reference but marshaled only inward, so the caller's PXC_Rect
        /// is not written back.
        /// </summary>
        void Update([In, ComAliasName("PDFXEdit.ULONG_T")] uint nPageIndex, [In] ref PXC_Rect stRectOnPage);

        [ComAliasName("PDFXEdit.ULONG_T")]
        uint DPI
        {
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
            [param: In, ComAliasName("PDFXEdit.ULONG_T")]
            set;
        }

        bool Grayscale
        {
            get;
            [param: In]
            set;
        }

        double ZoomLevel
        {
            get;
            [param: In]
            set;
        }

        int ViewRotation
        {
            get;
            [param: In]
            set;
        }
    }

    [ComImport, Guid("49237A9D-448A-484D-9036-73E1E6C36628"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IPXV_PageRegion
    {
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint PageIndex
        {
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
            [param: In, ComAliasName("PDFXEdit.ULONG_T")]
            set;
        }

        /// <summary>
        /// RectOnPage and Matrix are exposed as explicit get_/set_ method pairs rather than
        /// properties. Each getter returns the struct by value, and each setter takes it by ref
        /// marked In.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_Rect get_RectOnPage();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_RectOnPage([In] ref PXC_Rect stRect);

        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_Matrix get_Matrix();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_Matrix([In] ref PXC_Matrix stMatrix);

        [ComAliasName("PDFXEdit.ULONG_T")]
        uint Flags
        {
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
            [param: In, ComAliasName("PDFXEdit.ULONG_T")]
            set;
        }
    }

    [ComImport, Guid("F1B4807E-65DB-4FE7-88FE-DB703CF57807"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IPXV_PageSizeCtl
    {
        /// <summary>
        /// Init binds the control to a dialog and a measure unit, which is passed by reference but
        /// inward only. When omitted, nFlags arrives as 0, and both size-by-document values default
        /// to 0.
        /// </summary>
        void Init([In, MarshalAs(UnmanagedType.Interface)] IUIX_Dialog pDlg, [In] ref MeasureUnit nUnit, [In, Optional, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags, [In, Optional, DefaultParameterValue((double)0)] ref double nSizeByDocWidth, [In, Optional, DefaultParameterValue((double)0)] ref double nSizeByDocHeight);

        MeasureUnit GetMeasureUnit();

        [ComAliasName("PDFXEdit.ULONG_T")]
        uint PaperType
        {
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
            [param: In, ComAliasName("PDFXEdit.ULONG_T")]
            set;
        }

        [ComAliasName("PDFXEdit.ULONG_T")]
        uint StdPaperID
        {
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
            [param: In, ComAliasName("PDFXEdit.ULONG_T")]
            set;
        }

        double Width
        {
            get;
            [param: In]
            set;
        }

        double Height
        {
            get;
            [param: In]
            set;
        }

        bool Orientation
        {
            get;
            [param: In]
            set;
        }
    }

    /// <summary>
    /// Declared IUnknown-only, so this interface is reached solely through early-bound slot calls
    /// and offers no late-bound dispatch.
    /// </summary>
    [ComImport, Guid("70D206C9-FCB2-465A-BD9D-D857FDD01AC6"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IPXV_PageTextSelection
    {
        bool IsEmpty { get; }

        [ComAliasName("PDFXEdit.ULONG_T")]
        uint RangesCount { [return: ComAliasName("PDFXEdit.ULONG_T")] get; }

        /// <summary>
        /// Each range is reported as a first character index plus a count through out parameters.
        /// For example, a range starting at 10 with a count of 5 covers characters 10 through 14.
        /// </summary>
        void GetRange([In, ComAliasName("PDFXEdit.ULONG_T")] uint nRangeIndex, [ComAliasName("PDFXEdit.ULONG_T")] out uint nFirstCharIndex, [ComAliasName("PDFXEdit.ULONG_T")] out uint nCharsCount);

        void RemoveRange([In, ComAliasName("PDFXEdit.ULONG_T")] uint nRangeIndex, [In] bool bUpdate = true);

        /// <summary>
        /// The mutating calls take bUpdate, which defaults to true, while Update and Redraw are
        /// separate slots that can be called on their own. bExclusive defaults to false when
        /// omitted.
        /// </summary>
        void SelectChars([In, ComAliasName("PDFXEdit.ULONG_T")] uint nFirstCharIndex, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nCharsCount, [In] bool bUpdate = true, [In] bool bExclusive = false);

        void UnselectChars([In, ComAliasName("PDFXEdit.ULONG_T")] uint nFirstCharIndex, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nCharsCount, [In] bool bUpdate = true);

        bool IsCharSelected([In, ComAliasName("PDFXEdit.ULONG_T")] uint nCharIndex);

        void Clear([In] bool bUpdate = true);

        void Update();

        void Redraw();

        /// <summary>
        /// The native BSTR result is converted into a managed string by the marshaler.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetPlainText();

        [ComAliasName("PDFXEdit.ULONG_T")]
        uint PageIndex { [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
    }

    [ComImport, Guid("9BC27C16-F681-4800-9135-6572B6DCDA7A"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IPXV_PageThumbnailsView : IPXV_View
    {
        IUIX_Obj Obj { [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// All three event slots take the same sender-and-event pair of UI objects.
        /// </summary>
        void OnPreEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

        void OnEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

        void OnPostEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

        int ID { get; }

        IPXV_View Parent { [return: MarshalAs(UnmanagedType.Interface)] get; }

        IPXV_View Focus { [return: MarshalAs(UnmanagedType.Interface)] get; }

        IPXV_ViewPanesCollection Panes { [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// DocView, Panes, Parent and Focus are read-only interface-typed properties, each returned
        /// as a marshaled COM interface.
        /// </summary>
        IPXV_DocumentView DocView { [return: MarshalAs(UnmanagedType.Interface)] get; }
    }
}
