/*
 * Declares managed views of native COM interfaces, with no logic of their own: none can be created
 * with new, so objects implementing them come from the native side and every member call is
 * forwarded by the runtime's COM interop. The first group covers events: a registry that takes a
 * unique name plus a creator and returns an int, a server that registers handlers and fires
 * events, a key-to-value lookup table, and a flag. The second group covers images: an instance
 * that creates images, pages and format-parameter sets and lists formats, images that hold pages,
 * and per-format descriptions. IEventsRegistry.RegisterNewEvent returns the same int type that
 * every nEventID parameter takes.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The Guid must match the IID the native object answers in QueryInterface, or casting a COM
    /// object to this type throws InvalidCastException. Members are bound by vtable position, so
    /// reordering or inserting members shifts the slots and sends calls to the wrong native
    /// function.
    /// </summary>
    [Guid("816CDC47-C3A9-4671-A17C-790D90CD38E5"), TypeLibType((short) 0x10c0), ComImport]
    public interface IEventServer
    {
        /// <summary>
        /// IndexerName exposes this read-only indexer to other languages as HasEventHandlers; C#
        /// code reads it as server[nEventID] and gets one bool per event ID.
        /// </summary>
        [IndexerName("HasEventHandlers"), DispId(0x60020000)]
        bool this[[In] int nEventID] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)] get; }
        /// <summary>
        /// Both PARAM_T values are unsigned 32-bit here, and callers that omit them pass 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020001)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IEvent CreateNewEvent([In] int nEventID, [In, ComAliasName("PDFXEdit.PARAM_T")] uint nParam1 = 0, [In, ComAliasName("PDFXEdit.PARAM_T")] uint nParam2 = 0);
        /// <summary>
        /// The handler is marshalled as IDispatch, so any object exposing IDispatch can be passed;
        /// nFlags defaults to 0. Remove it later through UnregisterEventHandler with the same ID
        /// and object, or through UnregisterEventHandler2.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020002)]
        void RegisterEventHandler([In] int nEventID, [In, MarshalAs(UnmanagedType.IDispatch)] object pEventHandler, [In] int nFlags = 0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020003)]
        void UnregisterEventHandler([In] int nEventID, [In, MarshalAs(UnmanagedType.IDispatch)] object pEventHandler);
        /// <summary>
        /// Takes only the handler object and no event ID.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020004)]
        void UnregisterEventHandler2([In, MarshalAs(UnmanagedType.IDispatch)] object pEventHandler);
        /// <summary>
        /// Counterpart of RegisterEventHandler for handlers typed as IEventHandler, marshalled as
        /// that interface rather than IDispatch, with its own pair of unregister methods below.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020005)]
        void RegisterNativeEventHandler([In] int nEventID, [In, MarshalAs(UnmanagedType.Interface)] IEventHandler pEventHandler, [In] int nFlags = 0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020006)]
        void UnregisterNativeEventHandler([In] int nEventID, [In, MarshalAs(UnmanagedType.Interface)] IEventHandler pEventHandler);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020007)]
        void UnregisterNativeEventHandler2([In, MarshalAs(UnmanagedType.Interface)] IEventHandler pEventHandler);
        /// <summary>
        /// pFrom crosses as a plain IUnknown, so its type is not checked at compile time; pEvent is
        /// an IEvent such as CreateNewEvent returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020008)]
        void FireEvent([In, MarshalAs(UnmanagedType.Interface)] IEvent pEvent, [In, MarshalAs(UnmanagedType.IUnknown)] object pFrom);
    }

    [Guid("E4F0EAD1-C256-40AD-9CCF-B9CD8872EC9A"), ComImport, TypeLibType((short) 0x10c0)]
    public interface IEventsRegistry
    {
        /// <summary>
        /// pEventClass may be omitted and then passes null; the name string is marshalled as a BSTR
        /// that the marshaller allocates and frees around the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)]
        int RegisterNewEvent([In, MarshalAs(UnmanagedType.BStr)] string sUniqueEventName, [In, MarshalAs(UnmanagedType.Interface)] IEventCreator pEventCreator, [In, MarshalAs(UnmanagedType.Interface)] IBitSet pEventClass = null);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020001)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IEvent CreateNewEvent([In] int nEventID, [In, ComAliasName("PDFXEdit.PARAM_T")] uint nParam1 = 0, [In, ComAliasName("PDFXEdit.PARAM_T")] uint nParam2 = 0);
        /// <summary>
        /// Returns an IEventCreator for an ID, the same type RegisterNewEvent accepts as
        /// pEventCreator.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020002)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IEventCreator GetEventCreator([In] int nEventID);
        /// <summary>
        /// Returns an IBitSet for an ID, the same type RegisterNewEvent accepts as pEventClass.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020003)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IBitSet GetEventClass([In] int nEventID);
    }

    /// <summary>
    /// Looks values up either by int key or by string key, and exposes DefValue, Count and GetItem
    /// so the entries can be walked pair by pair.
    /// </summary>
    [Guid("8DF8461E-52D3-4E37-8AF6-3B5C1F6F7E87"), ComImport, TypeLibType((short) 0x10c0)]
    public interface IFastScopeTable
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)]
        int GetValue([In] int nKey);
        /// <summary>
        /// The key is passed as a null-terminated UTF-16 pointer that stays valid only for the
        /// duration of the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020001)]
        int GetValue2([In, MarshalAs(UnmanagedType.LPWStr)] string sKey);
        [DispId(0x60020002)]
        int DefValue { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020002)] get; }
        [DispId(0x60020003)]
        int Count { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020003)] get; }
        /// <summary>
        /// Returns both halves of an entry through out parameters instead of a return value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020004)]
        void GetItem([In] int nIndex, out int nKey, out int nValue);
    }

    [Guid("5B1CB5B5-8FC9-426B-B0D0-42BCADFE3935"), TypeLibType((short) 0x10c0), ComImport]
    public interface IFlag
    {
        /// <summary>
        /// Value is the only read-write member; Handle is read-only and typed as a 32-bit unsigned
        /// HANDLE_T.
        /// </summary>
        [DispId(0x60020000)]
        bool Value { [TypeLibFunc((short) 0x200), MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)] get; [TypeLibFunc((short) 0x200), MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)] [param: In] set; }
        [ComAliasName("PDFXEdit.HANDLE_T"), DispId(0x60020002)]
        uint Handle { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020002)] [return: ComAliasName("PDFXEdit.HANDLE_T")] get; }
    }

    /// <summary>
    /// InterfaceType 1 is ComInterfaceType.InterfaceIsIUnknown, so there is no IDispatch and no
    /// late binding; the DispIds on these members do not affect calls, and only the declaration
    /// order, which must match the native vtable, does.
    /// </summary>
    [ComImport, InterfaceType((short) 1), Guid("9ED33DFA-1D20-4D52-93D1-567AAFADE145"), TypeLibType((short) 0x80)]
    public interface IIXC_FormatInfo
    {
        [DispId(0x60010000), ComAliasName("PDFXEdit.ULONG_T")]
        uint ID { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        [ComAliasName("PDFXEdit.ULONG_T"), DispId(0x60010001)]
        uint Flags { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        /// <summary>
        /// BStr return values are converted to managed strings, and the marshaller frees the native
        /// BSTR afterwards.
        /// </summary>
        [DispId(0x60010002)]
        string Name { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x60010003)]
        string Description { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x60010004)]
        string Extentions { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x60010005)]
        string MIME { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
    }

    [ComImport, TypeLibType((short) 0x80), InterfaceType((short) 1), Guid("A77665FB-A9C1-4EAD-9912-D5F6907C6C84")]
    public interface IIXC_Image
    {
        [DispId(0x60010000), ComAliasName("PDFXEdit.ULONG_T")]
        uint PagesCount { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        /// <summary>
        /// The path is passed as an LPWStr, and nFlags defaults to 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Load([In, MarshalAs(UnmanagedType.LPWStr)] string sImagePath, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void LoadFromIStream([In, MarshalAs(UnmanagedType.Interface)] IStream pStream, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
        /// <summary>
        /// Only a pointer to nData reaches the native side, so the length travels separately in
        /// nDataSize and must describe the memory that follows that byte.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void LoadFromMemory([In] ref byte nData, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nDataSize);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Save([In, MarshalAs(UnmanagedType.LPWStr)] string sImagePath, [In] IXC_CreationDisposition nAction);
        /// <summary>
        /// pProgress is optional and defaults to null.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IIXC_Page GetPage([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In, MarshalAs(UnmanagedType.Interface)] IProgressMon pProgress = null);
        /// <summary>
        /// Removes a page given as an object; RemovePageByIndex below does the same given a
        /// position.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemovePage([In, MarshalAs(UnmanagedType.Interface)] IIXC_Page pPage);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemovePageByIndex([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);
        /// <summary>
        /// nBefore is a signed int, unlike the unsigned indexes elsewhere here, and callers that
        /// omit it pass -1.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void InsertPage([In, MarshalAs(UnmanagedType.Interface)] IIXC_Page pPage, [In] int nBefore = -1);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SwapPages([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIdx1, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nIdx2);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SaveToIStream([In, MarshalAs(UnmanagedType.Interface)] IStream pStream);
        /// <summary>
        /// FormatID is the one property on this interface that can be set as well as read.
        /// </summary>
        [ComAliasName("PDFXEdit.ULONG_T"), DispId(0x6001000B)]
        uint FormatID { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, ComAliasName("PDFXEdit.ULONG_T")] set; }
    }

    /// <summary>
    /// Holds parameters keyed by a uint ID, with typed setters and getters for DWORD, double,
    /// string and memory-block values. They move in bulk to and from a CoAUX_Cab, which crosses as
    /// a COM interface pointer, or to and from a page through CopyFrom and ApplyTo.
    /// </summary>
    [ComImport, InterfaceType((short) 1), TypeLibType((short) 0x80), Guid("91C21F3E-9B7D-4225-ABFC-F6B7DB65E12D")]
    public interface IIXC_ImageFmtParams
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void LoadFrom([In, MarshalAs(UnmanagedType.Interface)] CoAUX_Cab pSrc);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SaveTo([In, MarshalAs(UnmanagedType.Interface)] CoAUX_Cab pDest);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CopyFrom([In, MarshalAs(UnmanagedType.Interface)] IIXC_Page pSrc);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ApplyTo([In, MarshalAs(UnmanagedType.Interface)] IIXC_Page pDest);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Clear();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetDWord([In, ComAliasName("PDFXEdit.ULONG_T")] uint nID, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nVal);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetDouble([In, ComAliasName("PDFXEdit.ULONG_T")] uint nID, [In] double nVal);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetString([In, ComAliasName("PDFXEdit.ULONG_T")] uint nID, [In, MarshalAs(UnmanagedType.BStr)] string sVal);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetBytes([In, ComAliasName("PDFXEdit.ULONG_T")] uint nID, [In, MarshalAs(UnmanagedType.Interface)] IMemBlock pData);
        /// <summary>
        /// Each getter reads the ID in one fixed type, so the caller must use the getter that
        /// matches how the value was stored.
        /// </summary>
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        [MethodImpl(MethodImplOptions.InternalCall)]
        uint GetDWord([In, ComAliasName("PDFXEdit.ULONG_T")] uint nID);
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        string GetString([In, ComAliasName("PDFXEdit.ULONG_T")] uint nID);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IMemBlock GetBytes([In, ComAliasName("PDFXEdit.ULONG_T")] uint nID);
        [MethodImpl(MethodImplOptions.InternalCall)]
        double GetDouble([In, ComAliasName("PDFXEdit.ULONG_T")] uint nID);
    }

    /// <summary>
    /// Acts as the factory for this image layer: empty images, pages built from several sources,
    /// matrix filter definitions and format-parameter sets, plus the list of supported formats.
    /// </summary>
    [ComImport, TypeLibType((short) 0x80), InterfaceType((short) 1), Guid("03192318-BA9A-4790-BC39-C7149DCD9F2B")]
    public interface IIXC_Inst
    {
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IIXC_Image CreateEmptyImage();
        /// <summary>
        /// The colour given in nDefColor is a 32-bit unsigned value, as are the width and height.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IIXC_Page Page_CreateEmpty([In, ComAliasName("PDFXEdit.ULONG_T")] uint nWidth, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nHeight, [In] IXC_PageFormat nFormat, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nDefColor);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IIXC_Page Page_CreateFromHBITMAP([In, ComAliasName("PDFXEdit.HANDLE_T")] uint hBitmap, [In, ComAliasName("PDFXEdit.HANDLE_T")] uint hPalette);
        /// <summary>
        /// pPalette and pData are passed by reference to their first element, so nNumColors,
        /// nOffset and nDataSize carry the extents the native side cannot learn from the pointers
        /// alone.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IIXC_Page Page_CreateFromMemory([In, ComAliasName("PDFXEdit.ULONG_T")] uint nWidth, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nHeight, [In] IXC_MemoryType nMemType, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nNumColors, [In] ref uint pPalette, [In] ref byte pData, [In] int nOffset, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nDataSize, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags);
        /// <summary>
        /// nTypes points at the first of nCount values, and nIndex is returned through an out
        /// parameter.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IIXC_Page Page_CreateFromClipboard([In, ComAliasName("PDFXEdit.ULONG_T")] ref uint nTypes, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nCount, out int nIndex);
        /// <summary>
        /// FormatsCount is used with GetFormatInfo, which takes a uint index.
        /// </summary>
        [ComAliasName("PDFXEdit.ULONG_T"), DispId(0x60010005)]
        uint FormatsCount { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IIXC_FormatInfo GetFormatInfo([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        string GetOpenFilters([In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags);
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        string GetSaveFilters([In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IIXC_MatrixFilterDefinition CreateMatrixFilterDefinition([In, ComAliasName("PDFXEdit.ULONG_T")] uint nDimension);
        /// <summary>
        /// Converts an IXC_FormatParametersIDS value into a string key, returned as a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)] 
        string FmtParamID2StrKey([In] IXC_FormatParametersIDS nParamID);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IIXC_ImageFmtParams CreateImageFmtParams();
    }
}
