/*
 * Declares the managed COM view of a native ruler object, which exposes a cursor position and
 * colour, tagged markers, divisions and display flags, plus a settable NotifyTarget. Calls go
 * through runtime COM interop, which maps a ComImport interface to vtable slots in declaration
 * order. The first four members use a lower dispatch-id range than the ruler members and must stay
 * ahead of them. Markers are addressed by the caller-chosen tag given to AddMarker, and the other
 * marker methods take that tag back.
 */
namespace PDFXEdit {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    [GuidAttribute("999A6C12-A602-4601-9866-0B9AE973B7F2")]
    [TypeLibTypeAttribute(((short)(4288)))]
    [ComImportAttribute()]
    public interface IUIX_Ruler : IUIX_ObjImpl {
        
        /// <summary>
        /// Declared first because of the vtable rule: it must not be reordered after the
        /// ruler-specific members.
        /// </summary>
        [DispIdAttribute(1610743808)]
        IUIX_Obj Obj {
            [DispIdAttribute(1610743808)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// OnPreEvent, OnEvent and OnPostEvent take the same sender and event pair and sit in
        /// consecutive slots.
        /// </summary>
        [DispIdAttribute(1610743809)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnPreEvent([In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        
        [DispIdAttribute(1610743810)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnEvent([In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        
        [DispIdAttribute(1610743811)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnPostEvent([In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        
        /// <summary>
        /// Readable and writable. The getter and setter share one dispatch id, and the next
        /// member's id skips one.
        /// </summary>
        [DispIdAttribute(1610809344)]
        IUIX_Obj NotifyTarget {
            [DispIdAttribute(1610809344)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispIdAttribute(1610809344)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// bLazy defaults to true when omitted. The offset and total size are integers, while the
        /// units count is a double.
        /// </summary>
        [DispIdAttribute(1610809346)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Update([In()] int nOffsetToOrigin, [In()] int nTotalSize, [In()] double nUnitsCount, [In()] bool bLazy = true);
        
        [DispIdAttribute(1610809347)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetCursorPos([In()] double nNewCursorPos);
        
        [DispIdAttribute(1610809348)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetCursorColor([In()] int nColor);
        
        [DispIdAttribute(1610809349)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetMarkersColor([In()] int nColor);
        
        /// <summary>
        /// nTag is the key that RemoveMarker and the other marker methods use later. nFlags
        /// defaults to 0.
        /// </summary>
        [DispIdAttribute(1610809350)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AddMarker([In()] [ComAliasName("PDFXEdit.PARAM_T")] System.UInt32 nTag, double nPos, [In()] int nFlags = 0);
        
        [DispIdAttribute(1610809351)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoveMarker([In()] [ComAliasName("PDFXEdit.PARAM_T")] System.UInt32 nTag);
        
        /// <summary>
        /// Takes no tag and applies to all markers together.
        /// </summary>
        [DispIdAttribute(1610809352)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoveAllMarkers();
        
        /// <summary>
        /// The point is passed by reference, and the method returns a tag rather than a marker
        /// object.
        /// </summary>
        [DispIdAttribute(1610809353)]
        [return: ComAliasName("PDFXEdit.PARAM_T")]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.UInt32 GetMarkerFromPoint([In()] ref tagPOINT stPoint);
        
        /// <summary>
        /// Get and set pairs for flags, colour and position all take a tag, and each getter returns
        /// what its setter stores.
        /// </summary>
        [DispIdAttribute(1610809354)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int GetMarkerFlags([In()] [ComAliasName("PDFXEdit.PARAM_T")] System.UInt32 nTag);
        
        [DispIdAttribute(1610809355)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetMarkerFlags([In()] [ComAliasName("PDFXEdit.PARAM_T")] System.UInt32 nTag, [In()] int nFlags);
        
        [DispIdAttribute(1610809356)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetMarkerColor([In()] [ComAliasName("PDFXEdit.PARAM_T")] System.UInt32 nTag, [In()] int nColor);
        
        [DispIdAttribute(1610809357)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int GetMarkerColor([In()] [ComAliasName("PDFXEdit.PARAM_T")] System.UInt32 nTag);
        
        [DispIdAttribute(1610809358)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetMarkerPos([In()] [ComAliasName("PDFXEdit.PARAM_T")] System.UInt32 nTag, [In()] double nPos);
        
        [DispIdAttribute(1610809359)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        double GetMarkerPos([In()] [ComAliasName("PDFXEdit.PARAM_T")] System.UInt32 nTag);
        
        /// <summary>
        /// ShowFractions and Inverted are boolean read/write properties whose dispatch ids step by
        /// two, because each getter and setter share one id.
        /// </summary>
        [DispIdAttribute(1610809360)]
        bool ShowFractions {
            [DispIdAttribute(1610809360)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispIdAttribute(1610809360)]
            [param: In()]
            [MethodImpl(MethodImplOptions.InternalCall)]
            set;
        }
        
        [DispIdAttribute(1610809362)]
        bool Inverted {
            [DispIdAttribute(1610809362)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispIdAttribute(1610809362)]
            [param: In()]
            [MethodImpl(MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// The divisions arrive as one by-reference int followed by a separate count, so the count
        /// must match the values the caller supplies.
        /// </summary>
        [DispIdAttribute(1610809364)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetDivisions([In()] ref int nDivisions, [In()] [ComAliasName("PDFXEdit.ULONG_T")] System.UInt32 nDivisionsCount, [In()] int nTicksCount);
        
        /// <summary>
        /// Read-only, with no setter declared.
        /// </summary>
        [DispIdAttribute(1610809365)]
        int IdealSize {
            [DispIdAttribute(1610809365)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
    }
}
