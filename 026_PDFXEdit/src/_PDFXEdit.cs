/*
 * Declares COM interop interfaces through which managed code drives a native page-layout
 * component. The manager holds zoom, scroll, rotation, current page and page geometry for one
 * document view, and exposes them through properties and coordinate-conversion methods. It hands
 * out a regions list, and a notify-handler interface and an event object carry change flags, a
 * scroll delta and a regions list of that same type. None of these members has a managed body: the
 * runtime forwards each call to the COM object behind the interface and marshals the structs and
 * interface pointers in both directions.
 */
namespace PDFXEdit {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// Event object for a pages-layout change. COM interop does not carry base-interface members
    /// into a derived interface's vtable, so the IEvent members are declared again here ahead of
    /// the change-specific ones. Their order must match the native layout, or calls land in the
    /// wrong slot. With no InterfaceType attribute the interface defaults to dual.
    /// </summary>
    [Guid("61C9E343-F9E1-40AE-9A0F-627E07B0145C")]
    [TypeLibType(4288)]
    [ComImport()]
    public interface IPXV_PagesLayoutChangedEvent : IEvent {
        
        [DispId(0x60020000)]
        int ID {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(0x60020000)]
            get;
        }
        
        /// <summary>
        /// Handled and Result are the only members of this event with setters, so they are the only
        /// values a receiver can write back.
        /// </summary>
        [DispId(0x60020001)]
        bool Handled {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(0x60020001)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(0x60020001)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// PARAM_T is a type-library alias; on the managed side it is a plain 32-bit uint.
        /// </summary>
        [DispId(0x60020003)]
        [ComAliasName("PDFXEdit.PARAM_T")]
        uint Param1 {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(0x60020003)]
            [return: ComAliasName("PDFXEdit.PARAM_T")]
            get;
        }
        
        [DispId(0x60020004)]
        [ComAliasName("PDFXEdit.PARAM_T")]
        uint Param2 {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(0x60020004)]
            [return: ComAliasName("PDFXEdit.PARAM_T")]
            get;
        }
        
        /// <summary>
        /// Marshaled as a COM interface pointer, so a null native pointer reaches the caller as
        /// null.
        /// </summary>
        [DispId(0x60020005)]
        ICab ExData {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(0x60020005)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(0x60020006)]
        [ComAliasName("PDFXEdit.PARAM_T")]
        uint Result {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(0x60020006)]
            [return: ComAliasName("PDFXEdit.PARAM_T")]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(0x60020006)]
            [param: In()]
            [param: ComAliasName("PDFXEdit.PARAM_T")]
            set;
        }
        
        /// <summary>
        /// Holds the same kind of value the notify handler receives as nChangesFlags. ScrollDelta
        /// and OldRegions likewise match the other arguments of OnPagesLayoutChanged.
        /// </summary>
        [DispId(0x6002A040)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint ChangesFlags {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(0x6002A040)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }
        
        [DispId(0x6002A041)]
        tagPOINT ScrollDelta {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(0x6002A041)]
            get;
        }
        
        [DispId(0x6002A042)]
        IPXV_PagesLayoutRegions OldRegions {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(0x6002A042)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
    }
    
    /// <summary>
    /// Native layout manager bound through the IUnknown vtable (InterfaceType 1), so the position
    /// of each member fixes its slot. Inserting, removing or reordering members breaks every later
    /// call. With the default PreserveSig behaviour, a failing HRESULT is thrown as an exception. A
    /// declared return value is taken from the native method's trailing out parameter.
    /// </summary>
    [Guid("7BC78153-C932-4893-9095-26451DE68267")]
    [InterfaceType(1)]
    [ComImport()]
    public interface IPXV_PagesLayoutManager {
        
        [DispId(0x60010000)]
        int ID {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// Read-write. Like the other ULONG_T members, the value is an unsigned 32-bit integer.
        /// </summary>
        [DispId(0x60010001)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint Resolution {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [param: In()]
            [param: ComAliasName("PDFXEdit.ULONG_T")]
            set;
        }
        
        [DispId(0x60010003)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint FeatureFlags {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(0x60010003)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }
        
        [DispId(0x60010004)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint AppearanceFlags {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(0x60010004)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(0x60010004)]
            [param: In()]
            [param: ComAliasName("PDFXEdit.ULONG_T")]
            set;
        }
        
        /// <summary>
        /// LayoutMode can be set directly, while ZoomMode and ZoomLevel have only getters. Zoom is
        /// changed through SetZoom, ZoomToRect or ZoomToPt.
        /// </summary>
        [DispId(0x60010006)]
        PXC_PagesLayout LayoutMode {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(0x60010006)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(0x60010006)]
            [param: In()]
            set;
        }
        
        [DispId(0x60010008)]
        PXV_ZoomMode ZoomMode {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(0x60010008)]
            get;
        }
        
        [DispId(0x60010009)]
        double ZoomLevel {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(0x60010009)]
            get;
        }
        
        /// <summary>
        /// Page numbers throughout this interface are uint, so a negative page cannot be passed,
        /// and no range check happens in managed code.
        /// </summary>
        [DispId(0x6001000A)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint CurrentPage {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(0x6001000A)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(0x6001000A)]
            [param: In()]
            [param: ComAliasName("PDFXEdit.ULONG_T")]
            set;
        }
        
        [DispId(0x6001000C)]
        int ViewRotation {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(0x6001000C)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(0x6001000C)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Both results come back through out parameters, so the caller does not need to initialise
        /// them beforehand.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetScrollInfo([Out()] out tagPOINT stViewPos, [Out()] out tagSIZE nAllSize);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ProcessViewEvent([In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pViewObj, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        
        /// <summary>
        /// Filled through an out parameter; the paired SetPageShadows takes the same tagRECT shape.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetPageShadows([Out()] out tagRECT stShadows);
        
        /// <summary>
        /// Passed by reference but marked In only, so any change the native side makes is not
        /// copied back into the caller's struct.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetPageShadows([In()] ref tagRECT stShadows);
        
        /// <summary>
        /// Read-only. The returned regions object has the same type handed to notify handlers and
        /// held by the event's OldRegions.
        /// </summary>
        [DispId(0x60010012)]
        IPXV_PagesLayoutRegions LayoutRegions {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Reports a mode and level in exactly the shape SetZoom accepts, so the pair can be passed
        /// straight to SetZoom.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetNextZoom([Out()] out PXV_ZoomMode nZM, [Out()] out double nZL);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetPrevZoom([Out()] out PXV_ZoomMode nZM, [Out()] out double nZL);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetZoom([In()] PXV_ZoomMode nMode, [In()] double nLevel);
        
        /// <summary>
        /// In and Out by reference: the caller's struct is sent in and overwritten on return. C#
        /// definite assignment therefore requires it to be initialised before the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetCurPos([In()] [Out()] ref PXV_VirtualPoint stCurPos);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetCurPos([In()] ref PXV_VirtualPoint stNewPos);
        
        /// <summary>
        /// Read-only, unlike ScrollPos, which is declared as an explicit getter and setter pair
        /// below.
        /// </summary>
        [DispId(0x60010018)]
        tagSIZE ScrollSize {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// Declared as explicit accessor methods rather than a property. A C# property setter takes
        /// its value by value and cannot express the by-reference tagPOINT that set_ScrollPos
        /// needs. Callers therefore invoke get_ScrollPos and set_ScrollPos directly.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [SpecialName()]
        tagPOINT get_ScrollPos();
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [SpecialName()]
        void set_ScrollPos([In()] ref tagPOINT stScrollPos);
        
        /// <summary>
        /// Takes the document as an interface pointer; it is the only member here that receives an
        /// IPXC_Document.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Init([In()] [MarshalAs(UnmanagedType.Interface)] IPXC_Document pDoc);
        
        /// <summary>
        /// Declared alongside UnLockUpdates as a parameterless pair. Nothing in this interface
        /// enforces that each lock is matched by an unlock.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void LockUpdates();
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void UnLockUpdates();
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void FullRefresh();
        
        /// <summary>
        /// Takes the layout width and height plus the vertical scroll-bar width and horizontal
        /// scroll-bar height, all as unsigned integers.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetSize([In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nLayoutWidth, [In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nLayoutHeight, [In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nVertScrollBarWidth, [In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nHorzScrollBarHeight);
        
        /// <summary>
        /// A managed implementation of the handler is handed to native code through a COM-callable
        /// wrapper. UnregisterNotifyHandler takes the same interface type.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void RegisterNotifyHandler([In()] [MarshalAs(UnmanagedType.Interface)] IPXV_PagesLayoutManagerNotifyHandler pHandler);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void UnregisterNotifyHandler([In()] [MarshalAs(UnmanagedType.Interface)] IPXV_PagesLayoutManagerNotifyHandler pHandler);
        
        /// <summary>
        /// The flags default to 0, and C# inserts that value at the call site when the argument is
        /// omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GoToDestination([In()] ref PXC_Destination stDest, [In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nGoDestFlags = 0u);
        
        /// <summary>
        /// The four point and rect conversions and the two matrix getters share one shape: a page
        /// number plus a flag. The flag is named "to" default user space when converting device to
        /// page, and "from" when converting page to device.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        PXC_Point DevicePointToPagePoint([In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nPageNum, [In()] ref tagPOINT stDevPoint, [In()] bool bToDefaultUserSpace);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        tagPOINT PagePointToDevicePoint([In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nPageNum, [In()] ref PXC_Point stPagePoint, [In()] bool bFromDefaultUserSpace);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        PXC_Rect DeviceRectToPageRect([In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nPageNum, [In()] ref tagRECT stDevRect, [In()] bool bToDefaultUserSpace);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        tagRECT PageRectToDeviceRect([In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nPageNum, [In()] ref PXC_Rect stPageRect, [In()] bool bFromDefaultUserSpace);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        PXC_Matrix GetDeviceToPageMatrix([In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nPageNum, [In()] bool bToDefaultUserSpace);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        PXC_Matrix GetPageToDeviceMatrix([In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nPageNum, [In()] bool bFromDefaultUserSpace);
        
        /// <summary>
        /// Takes a rectangle and a zoom-in flag; the rectangle is passed by reference for
        /// marshaling only.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ZoomToRect([In()] bool bZoomIn, [In()] ref tagRECT stRect);
        
        /// <summary>
        /// Takes an explicit level and two device points, stPoint and stDestPoint, both passed by
        /// reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ZoomToPt([In()] double nLevel, [In()] ref tagPOINT stPoint, [In()] ref tagPOINT stDestPoint);
        
        /// <summary>
        /// Returns an enum, whereas IsPageVisible answers a whole page with a plain bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        PXV_VisibilityType IsPageRectVisible([In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nPage, [In()] ref PXC_Rect stRect);
        
        /// <summary>
        /// bAllowPartial defaults to false when omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void EnsureVisible([In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nPage, [In()] ref PXC_Rect stRect, [In()] bool bAllowPartial = false);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool IsPageVisible([In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nPage);
        
        /// <summary>
        /// Returns int rather than the uint used for page parameters, so its result can hold
        /// negative values that those parameters cannot. The page point comes back through an out
        /// parameter marked Optional.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int HitTest([In()] ref tagPOINT stDevPoint, [Out()] [Optional()] out PXC_Point stPagePoint);
        
        /// <summary>
        /// bAllowInvisible defaults to false when omitted; the result is an int, as with HitTest.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int GetNearestPage([In()] ref tagPOINT stDevPoint, [In()] bool bAllowInvisible = false);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        tagRECT GetPageRect([In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nPage);
        
        /// <summary>
        /// Width and height are returned as doubles through out parameters, unlike the integer
        /// device sizes elsewhere.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetPageSize([In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nPage, [Out()] out double nWidth, [Out()] out double nHeight);
        
        /// <summary>
        /// Takes both a page point and a device point by reference, with a flag saying whether the
        /// page point is in default user space.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void MovePagePointToDevicePoint([In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nPage, [In()] ref PXC_Point stPagePoint, [In()] bool bInDefaultUserSpace, [In()] ref tagPOINT stDevPoint);
        
        /// <summary>
        /// Same signature shape as the shadows pair, including the parameter name stShadows.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetPageBorders([Out()] out tagRECT stShadows);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetPageBorders([In()] ref tagRECT stShadows);
        
        /// <summary>
        /// nFlags is a plain uint without the ULONG_T alias and defaults to 0 when omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Navigate([In()] PXV_PagesLayoutNavigateMode nMode, [In()] uint nFlags = 0u);
    }
    
    /// <summary>
    /// Callback interface that client code implements and passes to RegisterNotifyHandler. Both
    /// methods take the manager, change flags, a scroll delta and a regions list. The Changing
    /// variant receives new regions and the Changed variant receives old ones. As an IUnknown
    /// vtable interface, its method order must not change.
    /// </summary>
    [Guid("25462D4C-AA1B-4C0C-BDA7-99125BA8B8CE")]
    [InterfaceType(1)]
    [ComImport()]
    public interface IPXV_PagesLayoutManagerNotifyHandler {
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnPagesLayoutChanged([In()] [MarshalAs(UnmanagedType.Interface)] IPXV_PagesLayoutManager pLayout, [In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nChangesFlags, [In()] ref tagPOINT pScrollDelta, [In()] [MarshalAs(UnmanagedType.Interface)] IPXV_PagesLayoutRegions pOldRegions);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnPagesLayoutChanging([In()] [MarshalAs(UnmanagedType.Interface)] IPXV_PagesLayoutManager pLayout, [In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nChangesFlags, [In()] ref tagPOINT pScrollDelta, [In()] [MarshalAs(UnmanagedType.Interface)] IPXV_PagesLayoutRegions pNewRegions);
    }
    
    /// <summary>
    /// Read-only list of layout regions, reached by position through Count and the indexer, or by
    /// page through Find.
    /// </summary>
    [Guid("6AAB6ED7-39C3-41FF-B009-A0E9ABA01A92")]
    [InterfaceType(1)]
    [ComImport()]
    public interface IPXV_PagesLayoutRegions {
        
        [DispId(0x60010000)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint Count {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(0x60010000)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }
        
        /// <summary>
        /// DispId 0 marks the indexer as the interface's default member. The index is a uint, and
        /// no bound is checked in managed code.
        /// </summary>
        [DispId(0x00000000)]
        PXV_PagesLayoutRegion this[[In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nIndex] {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [TypeLibFunc(512)]
            [DispId(0x00000000)]
            get;
        }
        
        /// <summary>
        /// Returns a separate interface pointer rather than this one, so the result is a distinct
        /// object reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_PagesLayoutRegions Clone();
        
        /// <summary>
        /// Looks up a region by page index and returns the region struct by value, so changes to
        /// the result do not affect the list. A failing HRESULT surfaces as an exception.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        PXV_PagesLayoutRegion Find([In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nPageIndex);
    }
}
