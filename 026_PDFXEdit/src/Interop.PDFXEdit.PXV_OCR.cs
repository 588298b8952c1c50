/*
 * Declares the managed COM interop interfaces for an OCR component, covering the extension entry
 * point, its tasks, page regions, recognition results and an indexed list of order elements. Every
 * method is marked InternalCall, so the runtime forwards each call to the native object behind a
 * runtime-callable wrapper, and none has a managed body. The signatures suggest a flow: an
 * IPXV_OCRExtension builds parameters and an IPXV_OCRTask, the task analyses a PDF page or image
 * into IPXV_OCRRegions, and processing a page with those regions returns an IPXV_OCRResult.
 * Integer widths, marshalling attributes and member order must match the native definitions.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Without an InterfaceType attribute a ComImport interface is treated as dual, so the DispId
    /// values here also serve late-bound IDispatch callers, and members must keep their declaration
    /// order to match the native vtable.
    /// </summary>
    [ComImport, TypeLibType(4288), Guid("5E71F605-B8D3-4478-BDBA-7021069C464F")]
    public interface IPXV_OCOrderElementsList : System.Collections.IEnumerable
    {
        /// <summary>
        /// DispId -4 is the standard new-enumerator id; the custom marshaler wraps the native
        /// variant enumerator as an IEnumerator, and `new` hides the IEnumerable member so a
        /// foreach over this list reaches the native object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(1), DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new System.Collections.IEnumerator GetEnumerator();
        /// <summary>
        /// DispId 0 makes this indexer the default member for late-bound callers; indices are
        /// unsigned 32-bit values.
        /// </summary>
        [DispId(0)]
        IPXC_OCOrderElement this[[In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0), TypeLibFunc((short) 0x200)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1610743810), ComAliasName("PDFXEdit.ULONG_T")]
        uint Count { [MethodImpl(MethodImplOptions.InternalCall), DispId(1610743810)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610743811)]
        void Clear();
        /// <summary>
        /// A caller who omits nCount passes 1.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610743812)]
        void Remove([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nCount = 1);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610743813)]
        void Remove2([In, MarshalAs(UnmanagedType.Interface)] IPXC_OCOrderElement pItem);
        /// <summary>
        /// A caller who omits nIndex passes uint.MaxValue; how the native side treats that index is
        /// defined there.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610743814)]
        void Insert([In, MarshalAs(UnmanagedType.Interface)] IPXC_OCOrderElement pItem, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex = uint.MaxValue);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610743815)]
        int Find([In, MarshalAs(UnmanagedType.Interface)] IPXC_OCOrderElement pItem);
        /// <summary>
        /// With every optional argument omitted, the call passes start index 0 with uint.MaxValue
        /// for both the item count and the destination index.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610743816)]
        void InsertFrom([In, MarshalAs(UnmanagedType.Interface)] IPXV_OCOrderElementsList pSrc, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nStartSrcIndex = 0, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nSrcItemsCount = uint.MaxValue, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nDstIndex = uint.MaxValue);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610743817)]
        void CopyFrom([In, MarshalAs(UnmanagedType.Interface)] IPXV_OCOrderElementsList pSrc);
    }

    /// <summary>
    /// InterfaceType(1) declares an IUnknown-only interface: calls bind purely by vtable slot in
    /// declaration order, so inserting or reordering members shifts every later slot.
    /// </summary>
    [ComImport, Guid("13AF8256-F779-4337-9C0B-9B675A6E09EB"), InterfaceType(1)]
    public interface IPXV_OCRExtAccuracyLevels
    {
        [DispId(0x60010000), ComAliasName("PDFXEdit.ULONG_T")]
        uint Count { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        /// <summary>
        /// Both results come back through out parameters; the string arrives as a BSTR that the
        /// marshaller turns into a managed string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetItem([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [Out] out int nValue, [Out, MarshalAs(UnmanagedType.BStr)] out string sName);
    }

    [ComImport, Guid("7AD11BA4-3DEE-4354-AF77-4387D9F1DE2B"), InterfaceType(1)]
    public interface IPXV_OCRExtLanguages
    {
        [DispId(0x60010000), ComAliasName("PDFXEdit.ULONG_T")]
        uint Count { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetItem([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [Out, MarshalAs(UnmanagedType.BStr)] out string sValue, [Out, MarshalAs(UnmanagedType.BStr)] out string sName);
    }

    /// <summary>
    /// The only creator of tasks, task parameters and region lists in this file, plus read-only
    /// access to the language and accuracy tables.
    /// </summary>
    [ComImport, InterfaceType(1), Guid("A1ADACB7-046D-4A85-99EB-FE931BB18F3A")]
    public interface IPXV_OCRExtension
    {
        [DispId(0x60010000), ComAliasName("PDFXEdit.ULONG_T")]
        uint Features { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ICab CreateNewTaskParams();
        /// <summary>
        /// Omitting hWndParent passes 0; the handle is marshalled as an unsigned 32-bit value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetupTaskParams([In, MarshalAs(UnmanagedType.Interface)] CoAUX_Cab pParams, [In, ComAliasName("PDFXEdit.HANDLE_T")] uint hWndParent = 0);
        /// <summary>
        /// Omitting pParams passes null to the native side.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_OCRTask CreateNewTask([In, MarshalAs(UnmanagedType.Interface)] CoAUX_Cab pParams = null);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_OCRExtLanguages GetLanguages();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_OCRExtAccuracyLevels GetAccuracyLevels();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_OCRRegions CreateOCRRegions();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetLanguagesStoreUrl();
    }

    [ComImport, Guid("57513BC7-DF60-499A-AF33-4829B8C5C2A5"), InterfaceType(1)]
    public interface IPXV_OCRRegion
    {
        /// <summary>
        /// Each accessor takes its own vtable slot, getter before setter, so swapping them would
        /// make a read call the native setter.
        /// </summary>
        [DispId(0x60010000)]
        PXC_Rect Rect {
            [MethodImpl(MethodImplOptions.InternalCall)] get;
            [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set;
        }
        /// <summary>
        /// Shares the same getter-then-setter slot order as Rect.
        /// </summary>
        [DispId(0x60010002)]
        PXV_OCRBlockType Type {
            [MethodImpl(MethodImplOptions.InternalCall)] get;
            [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set;
        }
    }

    [ComImport, InterfaceType(1), Guid("7BC3C910-8539-4424-98A3-560DF51822EE")]
    public interface IPXV_OCRRegions
    {
        /// <summary>
        /// This interface does not inherit IEnumerable, but foreach still accepts it because
        /// GetEnumerator returns an IEnumerator; the custom marshaler supplies that wrapper.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc((short) 1)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        System.Collections.IEnumerator GetEnumerator();
        [DispId(0)]
        IPXV_OCRRegion this[[In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex] { [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc((short) 0x200)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x60010002), ComAliasName("PDFXEdit.ULONG_T")]
        uint Count { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Clear();
        /// <summary>
        /// The rectangle goes by reference to match the native pointer parameter, even though it is
        /// input only; nInsertBefore is a signed int defaulting to -1, unlike the unsigned indices
        /// elsewhere.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_OCRRegion InsertNew([In] PXV_OCRBlockType nType, [In] ref PXC_Rect stRectOnPage, [In] int nInsertBefore = -1);
        /// <summary>
        /// Takes a single unsigned index, unlike the list above whose Remove also accepts a count.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Remove([In, ComAliasName("PDFXEdit.ULONG_T")] uint nItemIndex);
    }

    /// <summary>
    /// Exposes recognised output at five granularities, each as a count property followed by a
    /// per-index info getter; valid indices run from 0 to the matching count minus one.
    /// </summary>
    [ComImport, InterfaceType(1), Guid("EBAC8939-DB1A-45FB-B6AA-7BF47E81D2A9")]
    public interface IPXV_OCRResult
    {
        [DispId(0x60010000), ComAliasName("PDFXEdit.ULONG_T")]
        uint SymbolsCount { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        /// <summary>
        /// IndexerName changes the metadata name to SymbolCode, so late-bound and other-language
        /// callers see SymbolCode rather than Item.
        /// </summary>
        [IndexerName("SymbolCode"), DispId(0x60010001)]
        ushort this[[In, ComAliasName("PDFXEdit.ULONG_T")] uint nSymbolIndex] { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// Declared as a SpecialName get_ method because C# cannot express a named property with a
        /// parameter; the same pattern repeats for words, lines, paragraphs and blocks.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        PXV_OCRSymbolInfo get_SymbolInfo([In, ComAliasName("PDFXEdit.ULONG_T")] uint nSymbolIndex);
        /// <summary>
        /// Returns the code and the info of one symbol in a single native call, instead of the
        /// indexer followed by get_SymbolInfo.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetSymbol([In, ComAliasName("PDFXEdit.ULONG_T")] uint nSymbolIndex, [Out] out ushort nCode, [Out] out PXV_OCRSymbolInfo stInfo);
        [DispId(0x60010004), ComAliasName("PDFXEdit.ULONG_T")]
        uint WordsCount { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        PXV_OCRWordInfo get_WordInfo([In, ComAliasName("PDFXEdit.ULONG_T")] uint nWordIndex);
        [DispId(0x60010006), ComAliasName("PDFXEdit.ULONG_T")]
        uint LinesCount { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        PXV_OCRLineInfo get_LineInfo([In, ComAliasName("PDFXEdit.ULONG_T")] uint nLineIndex);
        [DispId(0x60010008), ComAliasName("PDFXEdit.ULONG_T")]
        uint ParasCount { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        PXV_OCRParaInfo get_ParaInfo([In, ComAliasName("PDFXEdit.ULONG_T")] uint nParaIndex);
        [DispId(0x6001000A), ComAliasName("PDFXEdit.ULONG_T")]
        uint BlocksCount { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        PXV_OCRBlockInfo get_BlockInfo([In, ComAliasName("PDFXEdit.ULONG_T")] uint nBlockIndex);
        [DispId(0x6001000C)]
        double DeskewAngle { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// With defaults the range starts at symbol 0 with a count of uint.MaxValue, flags are 0,
        /// and both separator strings go across as BSTRs.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetText([In, ComAliasName("PDFXEdit.ULONG_T")] uint nFirstSymbol = 0, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nSymbolsCount = uint.MaxValue, [In, MarshalAs(UnmanagedType.BStr)] string sLineSeparator = "", [In, MarshalAs(UnmanagedType.BStr)] string sParaSeparator = "", [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
        /// <summary>
        /// Takes a numeric font id and returns its name as a BSTR converted to a managed string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetFontName([In, ComAliasName("PDFXEdit.ULONG_T")] uint nFontID);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetLangName([In, ComAliasName("PDFXEdit.ULONG_T")] uint nLangID);
        /// <summary>
        /// Returns the style struct by value for a style id.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXV_OCRSymbolStyle GetSymbolStyle([In, ComAliasName("PDFXEdit.ULONG_T")] uint nStyleID);
    }

    /// <summary>
    /// Task interface returned by CreateNewTask; Params exposes its parameter container.
    /// </summary>
    [ComImport, InterfaceType(1), Guid("4371CA1E-0525-4374-A701-3246127B0C35")]
    public interface IPXV_OCRTask
    {
        [DispId(0x60010000)]
        ICab Params { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// The [Optional] attribute marks the rectangle as optional in metadata, while the by-ref
        /// parameter still carries a PXC_Rect to the native side.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_OCRRegions AnalyzePage([In, MarshalAs(UnmanagedType.Interface)] IPXC_Page pPage, [In, Optional] ref PXC_Rect stRectOnPage, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0, [In, MarshalAs(UnmanagedType.Interface)] IProgressMon pProgress = null);
        /// <summary>
        /// Omitting pRegions passes null; the signature also accepts the region list returned by
        /// AnalyzePage.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_OCRResult ProceedPage([In, MarshalAs(UnmanagedType.Interface)] IPXC_Page pPage, [In, MarshalAs(UnmanagedType.Interface)] IPXV_OCRRegions pRegions = null, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0, [In, MarshalAs(UnmanagedType.Interface)] IProgressMon pProgress = null);
        /// <summary>
        /// Mirrors the page methods for IIXC_Page images, taking a tagRECT instead of a PXC_Rect.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_OCRRegions AnalyzeImage([In, MarshalAs(UnmanagedType.Interface)] IIXC_Page pPage, [In, Optional] ref tagRECT stRectOnPage, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0, [In, MarshalAs(UnmanagedType.Interface)] IProgressMon pProgress = null);
        /// <summary>
        /// Same defaults as ProceedPage: null regions, zero flags and no progress monitor.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_OCRResult ProceedImage([In, MarshalAs(UnmanagedType.Interface)] IIXC_Page pPage, [In, MarshalAs(UnmanagedType.Interface)] IPXV_OCRRegions pRegions = null, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0, [In, MarshalAs(UnmanagedType.Interface)] IProgressMon pProgress = null);
    }
}
