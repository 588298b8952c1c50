/*
 * Declares the managed interop surface for the editor's control layer: flag and value
 * enumerations, two blittable parameter structs, and a COM class whose methods forward straight to
 * native code. Callers hold a PXV_ControlClass instance, open or create a document through it,
 * then navigate, zoom, undo, print and toggle event listening on that same object, so every call
 * acts on shared native control state. The enumerations supply the integer arguments and results
 * those native methods exchange. Power-of-two enumerations are bit sets meant to be combined with
 * bitwise OR, while the sequential ones hold single values.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Bit set naming which document properties a change touches; each member owns one bit so
    /// several can be OR-ed into one value.
    /// </summary>
    public enum PXV_ChangeDocPropsFlag
    {
        CDPF_Title = 1,
        CDPF_Author = 2,
        CDPF_Subject = 4,
        CDPF_Keywords = 8,
        CDPF_Creator = 0x10,
        CDPF_Producer = 0x20,
        CDPF_CreatorTool = 0x40,
        CDPF_CreationDate = 0x80,
        CDPF_ModDate = 0x100,
        CDPF_MetaData = 0x200,
        CDPF_Custom = 0x400,
        CDPF_Trap = 0x800,
        /// <summary>
        /// Mask covering the twelve bits from CDPF_Title (0x1) through CDPF_Trap (0x800), since
        /// OR-ing 0x1..0x800 gives 0xfff; AND a flags value with it to keep only those info-field
        /// bits and drop layout, view, print and action bits.
        /// </summary>
        CDPF_InfoMask = 0xfff,
        /// <summary>
        /// Bits from here up sit above the info mask, starting at 0x1000, so they never overlap it.
        /// </summary>
        CDPF_PageLayout = 0x1000,
        CDPF_PageMode = 0x2000,
        CDPF_NonFullPageMode = 0x4000,
        CDPF_OpenDestination = 0x8000,
        CDPF_BaseURL = 0x10000,
        CDPF_Language = 0x20000,
        CDPF_Direction = 0x40000,
        CDPF_ViewFlags = 0x80000,
        CDPF_PrintScaling = 0x100000,
        CDPF_Duplex = 0x200000,
        CDPF_PageBySize = 0x400000,
        CDPF_PrintRange = 0x800000,
        CDPF_NumCopies = 0x1000000,
        /// <summary>
        /// The five CDPF_Action_* members take the top bits 0x2000000 to 0x20000000; the highest
        /// set bit stays below the int sign bit, so the combined value is non-negative.
        /// </summary>
        CDPF_Action_WC = 0x2000000,
        CDPF_Action_WS = 0x4000000,
        CDPF_Action_DS = 0x8000000,
        CDPF_Action_WP = 0x10000000,
        CDPF_Action_DP = 0x20000000
    }

    /// <summary>
    /// Icon sizes as bits, so a single value can request several sizes at once.
    /// </summary>
    public enum PXV_CommentStyleIconSizes
    {
        PXV_CommentStyleIcon_Small = 1,
        PXV_CommentStyleIcon_Medium = 2,
        PXV_CommentStyleIcon_Large = 4,
        PXV_CommentStyleIcon_ExtraLarge = 8,
        PXV_CommentStyleIcon_Thumbnail = 0x10,
        /// <summary>
        /// Equals 1|2|4|8|0x10, the union of every size bit above; any bit outside 0x1f is not a
        /// defined size.
        /// </summary>
        _PXV_CommentStyleIcon_ValidMask_ = 0x1f
    }

    public enum PXV_CommentStylesChangesFlags
    {
        PXV_CommentStyles_Deleted = 1,
        PXV_CommentStyles_Added = 2,
        PXV_CommentStyles_NewProps = 4,
        PXV_CommentStyles_NewIcons = 8,
        PXV_CommentStyles_Current = 0x10,
        PXV_CommentStyles_Custom = 0x20,
        PXV_CommentStyles_NewName = 0x40,
        PXV_CommentStyles_NewDesc = 0x80
    }

    /// <summary>
    /// COM import whose extern methods are bound at run time through the native class; the
    /// ComSourceInterfaces attribute links _IPXV_ControlEvents as the outgoing event interface,
    /// which surfaces as .NET events through _IPXV_ControlEvents_Event.
    /// </summary>
    [ClassInterface((short)0), TypeLibType((short)34), Guid("A1149909-4EDC-4421-B9E5-E93C25A000A1"), ComSourceInterfaces("PDFXEdit._IPXV_ControlEvents\0\0"), ComImport]
    public class PXV_ControlClass : IPXV_Control, PXV_Control, _IPXV_ControlEvents_Event
    {
        /// <summary>
        /// Returns a bool from the native call; the string key is marshaled as a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002000E)]
        public virtual extern bool SetLicKey([In, MarshalAs(UnmanagedType.BStr)] string sKey);
        /// <summary>
        /// Pane chosen by string ID; ShowPane2 is the same operation keyed by an integer ID, and
        /// highlighting on show is off unless asked for.
        /// </summary>
        [DispId(0x6002000F), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ShowPane([In, MarshalAs(UnmanagedType.BStr)] string sPaneID, [In] bool bShow, [In] bool bHighlightOnShow = false);
        [DispId(0x60020010), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ShowPane2([In] int nPaneID, [In] bool bShow, [In] bool bHighlightOnShow = false);
        /// <summary>
        /// Reports visibility as an int for a string pane ID; GetPaneVisibility2 takes the integer
        /// ID instead.
        /// </summary>
        [DispId(0x60020011), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int GetPaneVisibility([In, MarshalAs(UnmanagedType.BStr)] string sPaneID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020012)]
        public virtual extern int GetPaneVisibility2([In] int nPaneID);
        /// <summary>
        /// Opening parameters are optional; leaving pOpenParams null passes a null interface
        /// pointer to the native side.
        /// </summary>
        [DispId(0x60020015), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void OpenDocFromPath([In, MarshalAs(UnmanagedType.BStr)] string sSrcPath, [In, MarshalAs(UnmanagedType.Interface)] ICab pOpenParams = null);
        /// <summary>
        /// Source is passed as a raw IUnknown, so any COM object can be handed over and the native
        /// side decides how to read it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020016)]
        public virtual extern void OpenDocFrom([In, MarshalAs(UnmanagedType.IUnknown)] object pSrc, [In, MarshalAs(UnmanagedType.Interface)] ICab pOpenParams = null);
        /// <summary>
        /// All three arguments default, so a bare call passes an empty initial path, does not
        /// restrict to PDF and does not suppress error UI.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020017)]
        public virtual extern void OpenDocWithDlg([In, MarshalAs(UnmanagedType.BStr)] string sInitialPath = "", [In] bool bOnlyPDF = false, [In] bool bNoErrorUI = false);
        /// <summary>
        /// Page size is given as two doubles here, while CreateNewBlankDoc2 names a paper size by
        /// string; both default rotation to 0.
        /// </summary>
        [DispId(0x60020018), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void CreateNewBlankDoc([In] double nPageWidth, [In] double nPageHeight, [In] int nPagesCount, [In] int nPageRotation = 0);
        [DispId(0x60020019), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void CreateNewBlankDoc2([In, MarshalAs(UnmanagedType.BStr)] string sPaperSize, [In] int nPagesCount, [In] int nPageRotation = 0);
        [DispId(0x6002001D), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void GoToFirstPage();
        [DispId(0x6002001E), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void GoToLastPage();
        [DispId(0x6002001F), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void GoToPrevPage();
        [DispId(0x60020020), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void GoToNextPage();
        [DispId(0x60020025), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetZoom([In] PXV_ZoomMode nMode, [In] double nLevel, [In] bool bAllowSmooth = false);
        [DispId(0x60020026), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ZoomIn([In] bool bAllowSmooth = false);
        [DispId(0x60020027), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ZoomOut([In] bool bAllowSmooth = false);
        /// <summary>
        /// The destination struct is passed by reference with [In]; nGoDestFlags defaults to 0, and
        /// PXV_GotoDestinationFlags supplies GotoDestFlag_IgnoreZoomChange (1) as a value for it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002002C)]
        public virtual extern void GoToDestination([In] ref PXC_Destination stDest, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nGoDestFlags = 0);
        [DispId(0x6002002D), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void GoToNamedDestination([In, MarshalAs(UnmanagedType.BStr)] string sDestName, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nGoDestFlags = 0);
        [DispId(0x60020030), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void GoBack();
        [DispId(0x60020031), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void GoForward();
        [DispId(0x60020034), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Undo();
        [DispId(0x60020035), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Redo();
        /// <summary>
        /// Prints nCount pages starting at nFirst, both unsigned; bUseDefOpts defaults to true here
        /// but to false in PrintWithDlg.
        /// </summary>
        [DispId(0x60020036), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void PrintPages([In, ComAliasName("PDFXEdit.ULONG_T")] uint nFirst, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nCount, [In] bool bUseDefOpts = true);
        [DispId(0x60020037), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void PrintWithDlg([In] bool bUseDefOpts = false, [In] bool bSaveUserChanges = true);
        /// <summary>
        /// Event chosen by string ID with enabling as the default; the ...2 variants and
        /// IsEventListening pairs use integer IDs for the same switch.
        /// </summary>
        [DispId(0x60020038), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void EnableEventListening([In, MarshalAs(UnmanagedType.BStr)] string sEventID, [In] bool bEnable = true);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020039)]
        public virtual extern void EnableEventListening2([In] int nEventID, [In] bool bEnable = true);
        [DispId(0x6002003A), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool IsEventListening([In, MarshalAs(UnmanagedType.BStr)] string sEventID);
        [DispId(0x6002003B), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool IsEventListening2([In] int nEventID);
    }

    /// <summary>
    /// Fixed dispatch IDs 100 to 107 for control properties, kept apart from the 0x6002xxxx IDs
    /// used on the methods above.
    /// </summary>
    public enum PXV_ControlDispIDs
    {
        DISPID_Src = 100,
        DISPID_VisibleCmdPanes = 101,
        DISPID_VisibleScrollbars = 102,
        DISPID_AllowedShortcuts = 103,
        DISPID_LockedCmdBars = 104,
        DISPID_LockedCmdPanes = 105,
        DISPID_Inst = 106,
        DISPID_Frame = 107
    }

    public enum PXV_CreateFileErrDlgFlags
    {
        PXV_CreateFileErrDlg_NoSaveAs = 1,
        PXV_CreateFileErrDlg_NoSkip = 2,
        PXV_CreateFileErrDlg_NoRetry = 4,
        PXV_CreateFileErrDlg_SaveStyle = 8
    }

    public enum PXV_CreateMainFrmFlags
    {
        PXV_CreateMainFrm_Hidden = 1,
        PXV_CreateMainFrm_Popup = 2
    }

    public enum PXV_DocCloseFlags
    {
        PXV_DocClose_AllowUI = 1,
        PXV_DocClose_AllowCancel = 2,
        PXV_DocClose_AllowSilentSave = 4,
        [TypeLibVar((short)64)]
        PXV_DocClose_AllowAsync = 8
    }

    /// <summary>
    /// Sequential indices starting at 0; the last member is a count rather than a color.
    /// </summary>
    public enum PXV_DocCollectionColorTypes
    {
        PXV_DocCollectionColorType_Back,
        PXV_DocCollectionColorType_CardBack,
        PXV_DocCollectionColorType_CardBorder,
        PXV_DocCollectionColorType_PrimText,
        PXV_DocCollectionColorType_SecText,
        /// <summary>
        /// Equals 5, the number of color entries before it, so it can size an array indexed by the
        /// other members.
        /// </summary>
        PXV_DocCollectionColorType_Count
    }

    public enum PXV_DocCollectionViewType
    {
        PXV_DocCollectionViewType_D = 1,
        PXV_DocCollectionViewType_T = 2,
        PXV_DocCollectionViewType_H = 4,
        PXV_DocCollectionViewType_C = 8
    }

    /// <summary>
    /// Change bits run 1 to 32 contiguously, while DCCF_New sits alone at 0x8000, leaving bits 64
    /// to 0x4000 undefined.
    /// </summary>
    public enum PXV_DocContentChangesFlags
    {
        DCCF_Deleted = 1,
        DCCF_Transformed = 2,
        DCCF_NewProps = 4,
        DCCF_Added = 8,
        DCCF_Reordered = 16,
        DCCF_Empty = 32,
        DCCF_New = 0x8000
    }

    /// <summary>
    /// Pack = 4 sequential layout: an int, four inline floats and an int give 24 bytes on the
    /// native side.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 4)]
    public struct PXV_DocHighlightAdvanced
    {
        public int nSize;
        /// <summary>
        /// Marshaled inline as a fixed block of four elements, not as a pointer, so the managed
        /// array is expected to hold four values.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 4, ArraySubType = (UnmanagedType)0x50)]
        public float[] nTxtQuadsInflate;
        public int nRoundRadius;
    }

    public enum PXV_DocHighlightFlags
    {
        PXV_DocHighlightFlag_ShareBrush = 1,
        PXV_DocHighlightFlag_SharePen = 2,
        PXV_DocHighlightFlag_MakeVisible = 4
    }

    public enum PXV_DocHighlightType
    {
        PXV_DocHighlight_Unknown,
        PXV_DocHighlight_Page,
        PXV_DocHighlight_Bookmark,
        /// <summary>
        /// Last value of the sequence (3 after Unknown, Page, Bookmark), usable as an upper bound
        /// on the defined types.
        /// </summary>
        [TypeLibVar((short)64)]
        _PXV_DocHighlight_Max_
    }

    public enum PXV_DocInfoBtnFlags
    {
        PXV_DocInfoBtn_LikeCommand = 1,
        PXV_DocInfoBtn_WholePopup = 2
    }

    public enum PXV_DocInfoHighlightFlags
    {
        PXV_DocInfoHighlight_AutoRepeatOnlyWhenMin = 1
    }

    public enum PXV_DocInfoSpanFlags
    {
        PXV_DocInfoSpan_Minimized = 1
    }

    /// <summary>
    /// Save options as bits; the value 64 is skipped between NativeOnly (32) and Incremental (128).
    /// </summary>
    public enum PXV_DocSaveFlags
    {
        PXV_DocSave_AllowUI = 1,
        PXV_DocSave_Copy = 2,
        PXV_DocSave_SwitchToDest = 4,
        PXV_DocSave_NoErrorMsg = 8,
        PXV_DocSave_NoProgress = 16,
        PXV_DocSave_NativeOnly = 32,
        /// <summary>
        /// Incremental and NonIncremental are separate bits, so a flags value can carry either,
        /// both or neither.
        /// </summary>
        PXV_DocSave_Incremental = 128,
        PXV_DocSave_NonIncremental = 256,
        PXV_DocSave_NoOverwritePrompt = 512,
        PXV_DocSave_SkipDocInfoAndXMP = 1024,
        PXV_DocSave_RemoveRestriction = 2048
    }

    public enum PXV_ExpandFileFilterAliasFlags
    {
        EFFAF_Full = 1,
        EFFAF_NoComplexItem = 2,
        EFFAF_AliasesOnly = 4
    }

    public enum PXV_FileNamesProviderFlags
    {
        FNPF_SkipAllOverwrites = 1,
        FNPF_OverwriteAll = 2,
        FNPF_SingleFile = 4,
        FNPF_NoUI = 8,
        FNPF_NewFileGenerated = 16,
        FNPF_AllowAutoNumbering = 32,
        FNPF_AskForDestFolder = 64,
        FNPF_UseSrcFolderAsDest = 128
    }

    /// <summary>
    /// Counts up from -2, giving Canceled -2, Error -1, Skipped 0 and OK 1; only OK is positive.
    /// </summary>
    public enum PXV_FileNamesProviderState
    {
        FNPS_Canceled = -2,
        FNPS_Error,
        FNPS_Skipped,
        FNPS_OK
    }

    public enum PXV_FmtCheckFlags
    {
        FmtCheck_NoUI = 1
    }

    /// <summary>
    /// Zero is Unknown, so a default-initialized value reads as an unknown result rather than OK.
    /// </summary>
    public enum PXV_FmtCheckResult
    {
        FmtCheckRes_Unknown,
        FmtCheckRes_OK,
        FmtCheckRes_Broken,
        FmtCheckRes_CanTry
    }

    public enum PXV_FmtConvertFlags
    {
        FmtConvert_NoUI = 1,
        FmtConvert_ForPreview = 2
    }

    /// <summary>
    /// Converter traits as bits with gaps at 64 and between 4096 and 0x100000; the Imp_ and Exp_
    /// prefixed bits sit in separate high ranges.
    /// </summary>
    public enum PXV_FmtConverterFlags
    {
        FmtConverter_HasGlobalPrefs = 1,
        FmtConverter_Multipaged = 2,
        FmtConverter_Raster = 4,
        FmtConverter_Hidden = 8,
        FmtConverter_SuppPrefsPerSrc = 16,
        FmtConverter_Excluded = 32,
        FmtConverter_Image = 128,
        FmtConverter_PDF = 256,
        FmtConverter_Imp_SuppAppendToDoc = 4096,
        FmtConverter_Exp_SuppPagesRange = 0x100000,
        FmtConverter_Exp_SuppPageRect = 0x200000
    }

    public enum PXV_FormatMeasureFlags
    {
        PXV_FormatMeasure_NoUnitName = 1,
        PXV_FormatMeasure_LongUnitName = 2,
        PXV_FormatMeasure_KeepZeroTrailing = 4
    }

    /// <summary>
    /// Plain ordinal values 0 to 4, one direction per call, not combinable bits.
    /// </summary>
    public enum PXV_GoToSearchResultDir
    {
        PXV_GoToSearchResult_First,
        PXV_GoToSearchResult_Last,
        PXV_GoToSearchResult_Next,
        PXV_GoToSearchResult_Prev,
        PXV_GoToSearchResult_Selected
    }

    public enum PXV_GotoDestinationFlags
    {
        GotoDestFlag_IgnoreZoomChange = 1
    }

    /// <summary>
    /// Pack = 4 sequential layout of a uint, four floats and a uint, 24 bytes in total; the ULONG_T
    /// alias maps the native unsigned long to uint.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 4)]
    public struct PXV_GridParams
    {
        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nSize;
        public float nCellWidth;
        public float nCellHeight;
        public float nLeftOffset;
        public float nTopOffset;
        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nCellDivs;
    }
}
