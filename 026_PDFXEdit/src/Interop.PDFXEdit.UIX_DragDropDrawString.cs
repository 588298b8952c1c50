/*
 * Declares managed bindings for native COM interfaces, so .NET code can call a native UI library.
 * They cover the lists of supported clipboard formats and the data for a drag source or drop
 * target, read-only results of a measured string, received drop data, highlight ranges and tags
 * for drawn text, and a thumbnail drawing callback. Every interface is IUnknown-based, so calls go
 * through the native vtable, and member order inside each declaration must match the native
 * layout. No member has a managed body; the runtime forwards each call to the COM object.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    
    
    [ComImport()]
    [TypeLibType(TypeLibTypeFlags.FNonExtensible)]
    [Guid("EDFB5A01-2429-4274-9039-4CB2F5D190CA")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [ComConversionLoss()]
    public interface IUIX_DragSourceSupport
    {
        
        /// <summary>
        /// Registers a supported format by its clipboard format number alone, while AddSuppFmt2
        /// takes a full FORMATETC, which also carries aspect, target device and storage medium
        /// type.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AddSuppFmt([In()] int nClipFmt);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AddSuppFmt2([In()] ref tagFORMATETC stFmtEtc);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ClearSuppFmtList();
        
        /// <summary>
        /// bKeepExternal is an optional C# parameter, so callers that omit it pass false to the
        /// native method.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ClearData([In()] bool bKeepExternal = false);
        
        /// <summary>
        /// The medium is passed as a raw pointer, so the marshaler converts nothing, and the caller
        /// must build the native STGMEDIUM and keep it valid for the call; nFlags is 0 when
        /// omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void PutData([In()] ref tagFORMATETC stFmtEtc, [In()] [ComAliasName("PDFXEdit.wireSTGMEDIUM")] IntPtr stStdMed, [In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void PutPrivateData([In()] [MarshalAs(UnmanagedType.IUnknown)] object pPrivateData);
    }
    
    [ComImport()]
    [Guid("B613BD03-128F-48C1-8BB3-5A9BDC2E08AC")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IUIX_DrawStringCache
    {
        
        /// <summary>
        /// Calls go through the vtable, so the declaration order of these read-only getters, not
        /// their DispId values, decides which native slot each one reaches, and reordering them
        /// would call the wrong native method.
        /// </summary>
        [DispId(0x60010000)]
        IUIX_Font Font
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(0x60010001)]
        int Width
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }

        [DispId(0x60010002)]
        int Height
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }

        [DispId(0x60010003)]
        bool Cropped
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
    }

    [ComImport()]
    [Guid("9CEAC8B7-F4D2-43FF-9AE7-3716C6837079")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IUIX_DrawStringHighlight
    {
        /// <summary>
        /// Each get and set accessor takes its own vtable slot in declaration order, getter before
        /// setter, so Brush uses two slots ahead of Pen's two.
        /// </summary>
        [DispId(0x60010000)]
        IUIX_Brush Brush
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        [DispId(0x60010002)]
        IUIX_Pen Pen
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        [DispId(0x60010004)]
        double RoundRadius
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [param: In()]
            set;
        }

        /// <summary>
        /// A range is a first character index plus a count, both unsigned; AddRange(3, 4), for
        /// example, covers the four characters at indices 3, 4, 5 and 6.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AddRange([ComAliasName("PDFXEdit.ULONG_T")] uint nFirstCharIndex, [ComAliasName("PDFXEdit.ULONG_T")] uint nCharsCount);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ClearRanges();
    }

    [ComImport()]
    [Guid("E69DA83A-83F1-470E-9757-13061E9EBB8F")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IUIX_DrawStringTags
    {
        [DispId(0x60010000)]
        int Count
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int GetItemID([In()] int nIndex);

        /// <summary>
        /// The returned BSTR is copied into a managed string by the marshaler, which then frees the
        /// native BSTR.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        string GetItemTip([In()] int nIndex);

        /// <summary>
        /// stRects is passed by reference, so native code receives the address of the caller's
        /// tagRECT together with the count nRects; the parameter is marked In only.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int GetItemRects([In()] int nIndex, [In()] ref tagRECT stRects, [In()] int nRects);
    }

    [ComImport()]
    [TypeLibType(TypeLibTypeFlags.FNonExtensible)]
    [Guid("4AE13C75-9A10-411D-A797-1D21591BEE13")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IUIX_DrawThumbnailCallback
    {
        /// <summary>
        /// stCellRect is marked In and Out, so any change the native side makes to the cell
        /// rectangle is visible in the caller's struct after the call returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DrawThumb([In()] [MarshalAs(UnmanagedType.Interface)] IUIX_RenderContext pRC, [In()] int nThumbIdx, [In()] [Out()] ref tagRECT stCellRect);
        
        /// <summary>
        /// Receives the visible range as a first and last thumbnail index and the cell size by
        /// reference, marked In only.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void VerifyThumbRenderTasks([In()] int nFirstVisThumbIdx, [In()] int nLastVisThumbIdx, [In()] ref tagSIZE nCellSize);
    }
    
    [ComImport()]
    [Guid("05967C74-C2AB-4944-80E9-B21159D3748B")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [ComConversionLoss()]
    public interface IUIX_DropData
    {
        [DispId(0x60010000)]
        tagFORMATETC FmtEtc
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// Stgmed hands back the native medium as a raw pointer, and nothing in this declaration
        /// converts it, so reading it needs manual marshaling.
        /// </summary>
        [DispId(0x60010001)]
        [ComAliasName("PDFXEdit.wireSTGMEDIUM")]
        IntPtr Stgmed
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: ComAliasName("PDFXEdit.wireSTGMEDIUM")]
            get;
        }
        
        [DispId(0x60010002)]
        int Effect
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        [DispId(0x60010003)]
        tagPOINT Pos
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
    }

    [ComImport()]
    [TypeLibType(TypeLibTypeFlags.FNonExtensible)]
    [Guid("F3A88E81-7D24-4B55-828E-B4BBC5EA6D8F")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IUIX_DropTargetSupport
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AddSuppFmt([In()] int nClipFmt);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AddSuppFmt2([In()] ref tagFORMATETC stFmtEtc);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ClearSuppFmtList();

        /// <summary>
        /// This getter's vtable slot follows the three format methods above it; those methods
        /// repeat IUIX_DragSourceSupport's names but are declared again because each interface has
        /// its own GUID and vtable.
        /// </summary>
        [DispId(0x60010003)]
        bool IsDragEntered
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
    }
}
