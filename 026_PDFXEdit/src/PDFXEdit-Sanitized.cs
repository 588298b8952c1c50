/*
 * Declares enumerations and sequential-layout structures in the PDFXEdit namespace that mirror a
 * COM type library for interop; no code here runs, so only the numeric values and byte layouts
 * matter when data crosses to native code. Most flag enums give each member its own power-of-two
 * bit, so callers combine them with bitwise OR, and several enums add mask or combined members
 * built from those bits. Each structure uses LayoutKind.Sequential with an explicit Pack, so field
 * order, field types and packing fix the native offsets. Reordering a field, changing its type or
 * changing an enum value would break agreement with the native side.
 */
using System.Runtime.InteropServices;

namespace PDFXEdit
{
    /// <summary>
    /// Every member is a distinct power of two, so several states can be held in one value and
    /// tested with a bitwise AND; 1024 and 2048 are unassigned, and SettingsExporting sits alone at
    /// bit 12 (4096).
    /// </summary>
    public enum PXV_InstStateFlags
    {
        PXV_InstState_Initializing = 1,
        PXV_InstState_Initialized = 2,
        PXV_InstState_ShuttingDown = 4,
        PXV_InstState_ShutDown = 8,
        PXV_InstState_LoadingPlugins = 16,
        PXV_InstState_PluginsLoaded = 32,
        PXV_InstState_RegisteringExts = 64,
        PXV_InstState_ExtsRegistered = 128,
        PXV_InstState_PluginsInitializing = 256,
        PXV_InstState_PluginsInitialized = 512,
        PXV_InstState_SettingsExporting = 4096
    }

    /// <summary>
    /// JSCSF_PublicMask covers the low 24 bits, and the three hidden members sit at bits 24 to 26
    /// above it, so ANDing with the mask strips them: BuiltIn | Modified is 0x2000001, and
    /// 0x2000001 &amp; 0xFFFFFF gives 1, which is BuiltIn alone.
    /// </summary>
    public enum PXV_JSCodeSnippetFlag
    {
        JSCSF_BuiltIn = 1,
        /// <summary>
        /// TypeLibVar FHidden hides the member when the type library is browsed, but C# code can
        /// still use it like any other member.
        /// </summary>
        [TypeLibVar(TypeLibVarFlags.FHidden)]
        JSCSF_PublicMask = 0xFFFFFF,
        [TypeLibVar(TypeLibVarFlags.FHidden)]
        JSCSF_New = 0x1000000,
        [TypeLibVar(TypeLibVarFlags.FHidden)]
        JSCSF_Modified = 0x2000000,
        [TypeLibVar(TypeLibVarFlags.FHidden)]
        JSCSF_Deleted = 0x4000000
    }

    /// <summary>
    /// Undefined is -1 and Null is 0, so a zero-initialised field of this type reads as Null, not
    /// Undefined.
    /// </summary>
    public enum PXV_JSValueType
    {
        JSVT_Undefined = -1,
        JSVT_Null = 0,
        JSVT_Bool = 1,
        JSVT_Number = 2,
        JSVT_String = 3,
        JSVT_Date = 4,
        JSVT_Object = 5,
        JSVT_Array = 6
    }

    /// <summary>
    /// Undefined is -1 and the implicit numbering continues 0 to 3, so a zero-initialised value
    /// means PaperType_Document.
    /// </summary>
    public enum PXV_PaperType
    {
        PaperType_Undefined = -1,
        PaperType_Document,
        PaperType_Standard,
        PaperType_Custom,
        PaperType_BySource
    }

    /// <summary>
    /// The bits are not consecutive (1, 2, 32, 32768), so ReadOnly | NoClone is 33, and 33 &amp; 32
    /// is non-zero, which finds NoClone.
    /// </summary>
    public enum PXV_PresetItemStyleFlags
    {
        PresetItemStyle_ReadOnly = 1,
        PresetItemStyle_NoDelete = 2,
        PresetItemStyle_NoClone = 32,
        PresetItemStyle_Std = 32768
    }

    public enum PXV_PresetsListStyleFlags
    {
        PresetsListStyle_ShowDesc = 1,
        PresetsListStyle_ShowIcons = 2,
        PresetsListStyle_CanSaveCurrent = 4,
        PresetsListStyle_CanDeleteItems = 8,
        PresetsListStyle_CanManageItems = 16,
        PresetsListStyle_CanCloneItems = 32,
        PresetsListStyle_CanReorderItems = 64,
        PresetsListStyle_CanAddNewItem = 128
    }

    public enum PXV_PrivateDataStorageFlags
    {
        PXV_PrivateDataStorage_NoUI = 1
    }

    public enum PXV_PluginFeatureFlag
    {
        PFF_HasPreferences = 1,
        /// <summary>
        /// Implicit numbering after 1 gives this member 2, so the two features are separate bits
        /// and can be combined as 3.
        /// </summary>
        PFF_HasAdditionalData
    }

    public enum PXV_PluginResetSettingsFlags
    {
        PRSF_KeepOptions = 1,
        /// <summary>
        /// Takes 2 by implicit numbering, so both Keep flags together are 3.
        /// </summary>
        PRSF_KeepPresets
    }

    [StructLayout(LayoutKind.Sequential, Pack = 4)]
    public struct PXV_OCRBlockInfo
    {
        public PXV_OCRBlockType nType;
        /// <summary>
        /// ComAliasName only records the type library alias ULONG_T in metadata; the field still
        /// marshals as a 32-bit unsigned integer.
        /// </summary>
        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nInputRegionIndex;
        public PXV_OCRBlockOrientation nOrientation;
        public float nDeskewAngle;
        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nFirstPara;
        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nParasCount;
        public PXC_RectF Bounds;
    }

    public enum PXV_OCRBlockOrientation
    {
        PXV_OCRBlockOrient_PageUp,
        PXV_OCRBlockOrient_PageRight,
        PXV_OCRBlockOrient_PageDown,
        PXV_OCRBlockOrient_PageLeft
    }


    public enum PXV_OCRBlockType
    {
        PXV_OCRBlock_Text,
        PXV_OCRBlock_Image,
        PXV_OCRBlock_Table,
        PXV_OCRBlock_Line
    }


    public enum PXV_OCRExtensionFeatures
    {
        PXV_OCRFeature_CanSetupTaskParams = 1
    }


    /// <summary>
    /// This struct uses Pack = 8 while its OCR siblings use Pack = 4; the value sets the padding
    /// placed before Matrix and must match the native declaration.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 8)]
    public struct PXV_OCRLineInfo
    {
        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nPara;
        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nFirstSymbol;

        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nSymbolsCount;

        public PXC_Matrix Matrix;
        public PXC_RectF Bounds;
    }


    public enum PXV_OCRParaFlags
    {
        PXV_OCRPara_Subsequent = 1,

        PXV_OCRPara_ListItem = 2
    }


    [StructLayout(LayoutKind.Sequential, Pack = 4)]
    public struct PXV_OCRParaInfo
    {
        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nBlock;
        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nFirstLine;

        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nLinesCount;

        public PXV_OCRTextAlignType nTextAlign;

        /// <summary>
        /// Declared as a plain uint rather than an enum, so the marshaller passes any bit pattern
        /// through unchanged and enum values must be cast when stored or tested.
        /// </summary>
        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nFlags;

        public float nFirstLineIndent;

        public PXC_RectF Bounds;
    }


    public enum PXV_OCRScriptDir
    {
        PXV_OCRScriptDir_Neutral,
        PXV_OCRScriptDir_LTR,
        PXV_OCRScriptDir_RTL,
        PXV_OCRScriptDir_Mix
    }


    /// <summary>
    /// Nine single bits from 1 to 256, so any combination fits in the low nine bits; Italic | Bold
    /// is 3.
    /// </summary>
    public enum PXV_OCRSymbolFlags
    {
        PXV_OCRSymbol_Italic = 1,
        PXV_OCRSymbol_Bold = 2,
        PXV_OCRSymbol_Underline = 4,
        PXV_OCRSymbol_Serif = 8,
        PXV_OCRSymbol_Monospace = 16,
        PXV_OCRSymbol_SmallCaps = 32,

        PXV_OCRSymbol_Superscript = 64,

        PXV_OCRSymbol_Subscript = 128,

        PXV_OCRSymbol_Dropcap = 256
    }


    [StructLayout(LayoutKind.Sequential, Pack = 4)]
    public struct PXV_OCRSymbolInfo
    {
        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nWord;
        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nStyleID;

        public float nConfidence;
        public PXC_PointF ptPosition;

        public PXC_RectF Bounds;
    }


    /// <summary>
    /// Four 4-byte fields with Pack = 4 give a 16-byte layout with no padding.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 4)]
    public struct PXV_OCRSymbolStyle
    {
        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nFlags;
        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nFontID;

        public float nFontSize;
        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nColor;
    }


    public enum PXV_OCRTextAlignType
    {
        PXV_OCRTextAlign_Unknown,
        PXV_OCRTextAlign_Left,
        PXV_OCRTextAlign_Center,
        PXV_OCRTextAlign_Right
    }


    [StructLayout(LayoutKind.Sequential, Pack = 4)]
    public struct PXV_OCRWordInfo
    {
        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nLine;
        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nFirstSymbol;

        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nSymbolsCount;
        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nLangID;

        public float nConfidence;
        public PXV_OCRScriptDir nDir;

        public PXC_RectF Bounds;
    }


    /// <summary>
    /// PXV_PTO_All is 7, the OR of the three single bits 1, 2 and 4, so it selects every operation
    /// at once.
    /// </summary>
    public enum PXV_PageTransitionOperMask
    {
        PXV_PTO_TransitionType = 1,
        PXV_PTO_TransitionDuration = 2,
        PXV_PTO_PageDuration = 4,
        PXV_PTO_All = 7
    }

    public enum PXV_PagesLayoutChangesFlags
    {
        PXV_PagesLayoutChange_NewZoom = 1,
        PXV_PagesLayoutChange_NewCurPage = 2,
        PXV_PagesLayoutChange_NewCurPos = 4,
        PXV_PagesLayoutChange_LayoutModeChanged = 8,
        /// <summary>
        /// NeedRecalcMask 0xFF spans bits 0 to 7, so it covers NewZoom, NewCurPage, NewCurPos and
        /// LayoutModeChanged but no member from 256 up; NewZoom | NewScrollPos is 513, and 513
        /// &amp; 0xFF gives 1, which is non-zero.
        /// </summary>
        PXV_PagesLayoutChange_NeedRecalcMask = 0xFF,
        PXV_PagesLayoutChange_NewScrollSize = 256,
        PXV_PagesLayoutChange_NewScrollPos = 512,
        PXV_PagesLayoutChange_NeedInvalidate = 1024,
        PXV_PagesLayoutChange_Changed = 2048
    }

    public enum PXV_PagesLayoutManagerAppFlags
    {
        PLMAF_NoShadows = 1,
        PLMAF_NoPageGaps = 2,
        PLMAF_NoFloatZoom = 4,
        PLMAF_RTL = 8
    }

    public enum PXV_PagesLayoutManagerFlags
    {
        PLMF_Horizontal = 1,
        PLMF_SupportFloatZoom = 2
    }

    public enum PXV_PagesLayoutNavigateMode
    {
        PLNavigate_FirstPage,
        PLNavigate_LastPage,
        PLNavigate_PrevPage,
        PLNavigate_NextPage,
        PLNavigate_Backward,
        PLNavigate_Forward,
        /// <summary>
        /// Implicit numbering gives this member 6, one past Forward (5), which equals the number of
        /// navigation modes before it.
        /// </summary>
        PLNavigate__Last_
    }

    /// <summary>
    /// Pack = 8 lets the double ZoomLevel sit on an 8-byte boundary; the fields must keep their
    /// declared order, since that order fixes the native offsets.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 8)]
    public struct PXV_PagesLayoutRegion
    {
        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nFlags;
        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nPage;

        public tagRECT rcVisibleRect;
        public tagRECT rcPageRect;
        public tagRECT rcTotalPageRect;

        public double ZoomLevel;
        public int ViewRotation;
    }


    public enum PXV_PagesLayoutRegionFlags
    {
        PXV_PagesLayoutRegion_FirstInRow = 1
    }

    /// <summary>
    /// Values start at bit 8 (256) and rise one bit at a time up to bit 20 (1048576), leaving bits
    /// 0 to 7 clear.
    /// </summary>
    public enum PXV_PagesPreviewStyleFlags
    {
        PXV_PagesPreviewStyle_TransparentContent = 256,
        PXV_PagesPreviewStyle_NoScrollBars = 512,
        PXV_PagesPreviewStyle_NoPagesBackground = 1024,
        PXV_PagesPreviewStyle_NoPagesShadow = 2048,
        PXV_PagesPreviewStyle_NoEmptyTip = 4096,
        PXV_PagesPreviewStyle_NoPageSelMode = 8192,
        PXV_PagesPreviewStyle_BigPageShadow = 16384,
        PXV_PagesPreviewStyle_InteractiveLayout = 32768,
        PXV_PagesPreviewStyle_NoZoomChange = 65536,
        PXV_PagesPreviewStyle_NoLayoutRowChange = 131072,
        PXV_PagesPreviewStyle_NoHandTool = 262144,
        PXV_PagesPreviewStyle_NonInertialHand = 524288,
        PXV_PagesPreviewStyle_NoScrollThroughPagesInSP = 1048576
    }

    /// <summary>
    /// With Pack = 4 the three ints take 12 bytes and the three shorts 6 more; the 18 bytes round
    /// up to 20 so that the size is a multiple of 4.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 4)]
    public struct PXV_PagesScrollDeltaInfo
    {
        public int nUnits;
        public int nDeltaX;
        public int nDeltaY;
        /// <summary>
        /// These fields are shorts, 2 bytes each; a C# bool field would by default marshal as a
        /// 4-byte value and shift every later offset.
        /// </summary>
        public short bNoInvert;
        public short bByKey;
        public short bSmooth;
    }


    public enum PXV_PagesViewDrawStage
    {
        PXV_PagesViewDraw_Background,
        PXV_PagesViewDraw_AfterBackground,
        PXV_PagesViewDraw_BeforePages,
        PXV_PagesViewDraw_AfterPages,
        PXV_PagesViewDraw_Foreground
    }

    public enum PXV_InvalidatePageFlags
    {
        PXV_InvalidatePage_KeepContentLayer = 1,
        PXV_InvalidatePage_KeepAnnotsLayer
    }

    public enum PXV_SnapFlag
    {
        /// <summary>
        /// The single-bit members start at 2, so bit 0 (value 1) belongs to no member.
        /// </summary>
        SnapFlag_GuideV = 2,
        SnapFlag_GuideH = 4,
        SnapFlag_GridV = 8,
        SnapFlag_GridH = 16,
        SnapFlag_Obj_EndPoint = 32,
        SnapFlag_Obj_Edge = 64,
        SnapFlag_Obj_MidPoint = 128,
        SnapFlag_Obj_Center = 256,
        SnapFlag_Obj_Intersect = 512,
        SnapFlag_Orto = 65536,
        SnapFlag_GridNodesOnly = 131072,
        SnapFlag_AnnotsOnly = 262144,
        SnapFlag_SkipAnnots = 524288,
        SnapFlag_OuterSide = 1048576,
        /// <summary>
        /// Guide_Modes 6 is GuideV | GuideH (2 | 4), and Grid_Modes 24 is GridV | GridH (8 | 16).
        /// </summary>
        SnapFlag_Guide_Modes = 6,
        SnapFlag_Grid_Modes = 24,
        /// <summary>
        /// Obj_Modes 1049568 is the five object bits 32 + 64 + 128 + 256 + 512 (992) plus OuterSide
        /// (1048576).
        /// </summary>
        SnapFlag_Obj_Modes = 1049568,
        SnapFlag_Guide_Mask = 6,
        /// <summary>
        /// Grid_Mask 131096 adds GridNodesOnly (131072) to Grid_Modes (24), and Obj_Mask 1311712
        /// adds AnnotsOnly (262144) to Obj_Modes; SkipAnnots (524288) is in neither mask.
        /// </summary>
        SnapFlag_Grid_Mask = 131096,
        SnapFlag_Obj_Mask = 1311712,
        /// <summary>
        /// UseMask 1049598 is Guide_Modes + Grid_Modes + Obj_Modes (6 + 24 + 1049568), so it holds
        /// every mode bit but not Orto, GridNodesOnly, AnnotsOnly or SkipAnnots.
        /// </summary>
        SnapFlag_UseMask = 1049598,
        /// <summary>
        /// Res_NewX is bit 30 (0x40000000); Res_NewY is bit 31, written as -2147483648 because the
        /// underlying type is a signed int; Res_NewXY, -1073741824 or 0xC0000000, is both bits
        /// together.
        /// </summary>
        SnapFlag_Res_NewX = 1073741824,
        SnapFlag_Res_NewY = -2147483648,
        SnapFlag_Res_NewXY = -1073741824
    }

    [StructLayout(LayoutKind.Sequential, Pack = 4)]
    public struct PXV_SnapInfo
    {
        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nSize;
        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nPage;
        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nFlags;

        public PXC_PointF ptPage;
    }

    /// <summary>
    /// A uint followed by six floats, all 4 bytes wide, gives a 28-byte layout with no padding
    /// under Pack = 4.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 4)]
    public struct PXV_SnapParams
    {
        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nSize;

        public float nGuidesThresholdX;
        public float nGuidesThresholdY;

        public float nGridThresholdX;
        public float nGridThresholdY;

        public float nObjectThresholdX;
        public float nObjectThresholdY;
    }

    /// <summary>
    /// This is a plain sequence from 0 to 9, not bits, so SnapType_GuideV (1) and SnapFlag_GuideV
    /// (2) differ and a value cannot be cast from one enum to the other.
    /// </summary>
    public enum PXV_SnapType
    {
        SnapType_Unknown,
        SnapType_GuideV,
        SnapType_GuideH,
        SnapType_GridV,
        SnapType_GridH,
        SnapType_Obj_EndPoint,
        SnapType_Obj_Edge,
        SnapType_Obj_MidPoint,
        SnapType_Obj_Center,
        SnapType_Obj_Intersect
    }

    public enum PXV_StdFolderID
    {
        PXV_StdFolder_Root,
        PXV_StdFolder_Preferences,
        PXV_StdFolder_BatchSequences,
        PXV_StdFolder_Documents,
        PXV_StdFolder_JavaScripts,
        PXV_StdFolder_Stamps,
        PXV_StdFolder_Dictionaries,
        PXV_StdFolder_Languages,
        PXV_StdFolder_Themes,
        PXV_StdFolder_Plugins,
        PXV_StdFolder_Help,
        PXV_StdFolder_Temp,
        PXV_StdFolder_Resource,
        PXV_StdFolder_Update,
        PXV_StdFolder_XMPCustomDlg,
        PXV_StdFolder_SearchProviderIcons,
        PXV_StdFolder_Security,
        PXV_StdFolder_PortfolioNavigators,
        PXV_StdFolder_Presets,
        PXV_StdFolder_PluginsData,
        PXV_StdFolder_OCRLanguages,
        PXV_StdFolder_Snippets,
        /// <summary>
        /// Implicit numbering gives 22, the number of folder IDs before it (0 to 21).
        /// </summary>
        [TypeLibVar(TypeLibVarFlags.FHidden)]
        _PXV_StdFolder_Max_
    }

    public enum PXV_TimerFlags
    {
        PXV_TimerFlag_Once = 1,
        PXV_TimerFlag_MM
    }

    /// <summary>
    /// With Pack = 8, nRow at offset 0 is followed by 4 bytes of padding, so xPos starts at 8, yPos
    /// at 16, xBorderPos at 24 and yBorderPos at 28, giving a 32-byte struct.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 8)]
    public struct PXV_VirtualPoint
    {
        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nRow;
        public double xPos;
        public double yPos;
        public int xBorderPos;
        public int yBorderPos;
    }

    public enum PXV_VisibilityType
    {
        VT_Invisible,
        VT_Partial,
        VT_Full
    }

    public enum PXV_VisibleCmdPanes
    {
        PXV_VisibleCmdPanes_MainView = 1,
        /// <summary>
        /// PagesView takes 2 by implicit numbering, so All (3) is MainView | PagesView.
        /// </summary>
        PXV_VisibleCmdPanes_PagesView,
        PXV_VisibleCmdPanes_All = 3
    }

    public enum PXV_ZoomMode
    {
        PXV_ZoomMode_Percent,
        PXV_ZoomMode_Actual,
        PXV_ZoomMode_FitWidth,
        PXV_ZoomMode_FitHeight,
        PXV_ZoomMode_FitPage,
        PXV_ZoomMode_FitVisible,
        /// <summary>
        /// Takes 6, the number of zoom modes before it.
        /// </summary>
        [TypeLibVar(TypeLibVarFlags.FHidden)]
        _PXV_ZoomMode_Max_
    }

    public enum PXV_ResetCmdCustomizationFlags
    {
        PXV_ResetCmdCustomization_KeepUserCmds = 1,
        PXV_ResetCmdCustomization_KeepStdCmds = 2,
        PXV_ResetCmdCustomization_KeepMainLayout = 4,
        PXV_ResetCmdCustomization_KeepMainBars = 8,
        PXV_ResetCmdCustomization_KeepDocLayout = 16,
        PXV_ResetCmdCustomization_KeepDocBars = 32,
        PXV_ResetCmdCustomization_KeepUserBars = 64
    }

    public enum PXV_SearchFlags
    {
        PXV_SearchFlag_WholeWords = 1,
        PXV_SearchFlag_CaseSensitive = 2,
        PXV_SearchFlag_IgnoreDiacritics = 4,
        PXV_SearchFlag_IncludePageText = 16,
        PXV_SearchFlag_IncludeAnnotations = 32,
        PXV_SearchFlag_IncludeFormFields = 64,
        PXV_SearchFlag_IncludeBookmarks = 128,
        PXV_SearchFlag_IncludeAttachments = 256,
        PXV_SearchFlag_IncludeDocInfo = 512,
        PXV_SearchFlag_IncludeJPEGExif = 1024,
        PXV_SearchFlag_IncludeDocXMP = 2048,
        PXV_SearchFlag_IncludeExternalLinks = 4096,
        PXV_SearchFlag_IncludeHiddenAnnots = 8192,
        /// <summary>
        /// IncludesMask 65520 (0xFFF0) covers bits 4 to 15, so it selects IncludePageText through
        /// IncludeHiddenAnnots and excludes WholeWords, CaseSensitive and IgnoreDiacritics (1, 2,
        /// 4) as well as every member from 65536 up.
        /// </summary>
        PXV_SearchFlag_IncludesMask = 65520,
        PXV_SearchFlag_GetDispText = 65536,
        PXV_SearchFlag_GetContextBookmarks = 131072,
        PXV_SearchFlag_GetTextQuads = 262144,
        PXV_SearchFlag_PreEstimateFolder = 8388608,
        /// <summary>
        /// Bit 31, written as -2147483648 because the underlying type is a signed int.
        /// </summary>
        PXV_SearchFlag_LookInSubFolders = -2147483648
    }

    public enum PXV_SearchProximity
    {
        PXV_SearchProximity_Adjacent,
        PXV_SearchProximity_SamePara,
        PXV_SearchProximity_SamePage,
        PXV_SearchProximity_SameDoc
    }

    /// <summary>
    /// Two uints make an 8-byte struct; nType is not typed as any enum, so chunk-type values must
    /// be cast to uint.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 4)]
    public struct PXV_SearchPtrChunk
    {
        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nType;
        [ComAliasName("PDFXEdit.ULONG_T")]
        public uint nValue;
    }


    public enum PXV_SearchPtrChunkType
    {
        PXV_SearchPtrChunk_Document,
        PXV_SearchPtrChunk_Page,
        PXV_SearchPtrChunk_Bookmark,
        PXV_SearchPtrChunk_Annotation,
        PXV_SearchPtrChunk_DocInfo,
        PXV_SearchPtrChunk_Attachment,
        /// <summary>
        /// After Document to Attachment (0 to 5) the values jump to 16, 32 and 48; the hidden
        /// member after Object takes 49, so unlike the other _Max_ members here it is not a member
        /// count.
        /// </summary>
        PXV_SearchPtrChunk_XMP = 16,
        PXV_SearchPtrChunk_JPEGExif = 32,
        PXV_SearchPtrChunk_Object = 48,
        [TypeLibVar(TypeLibVarFlags.FHidden)]
        _PXV_SearchPtrChunk_Max_
    }

    public enum ProgressStyleFlags
    {
        /// <summary>
        /// Normal, Paused and Error (0, 1, 2) form a two-bit state read through StateMask, while
        /// Indeterminate and AllowCancel are independent bits: Paused | AllowCancel is 33, and 33
        /// &amp; 3 gives 1, Paused. Normal is 0, so compare the masked value instead of ANDing.
        /// </summary>
        ProgressStyle_Normal,
        ProgressStyle_Paused,
        ProgressStyle_Error,
        ProgressStyle_StateMask = 3,
        ProgressStyle_Indeterminate = 16,
        ProgressStyle_AllowCancel = 32
    }

    public enum RangeFeatures
    {
        RangeFeature_AllowReversed = 1,
        RangeFeature_AllowCurrent = 2,
        /// <summary>
        /// AllowCurrentRect is 6, which contains the AllowCurrent bit (2) plus bit 2 (value 4), so
        /// setting it also sets AllowCurrent; Dialog is bit 31 as a signed int.
        /// </summary>
        RangeFeature_AllowCurrentRect = 6,
        RangeFeature_AllowCustomRect = 8,
        RangeFeature_AllowArray = 16,
        RangeFeature_AllowFilter = 32,
        RangeFeature_AllowAll = 64,
        RangeFeature_Dialog = -2147483648
    }

    public enum RangeType
    {
        /// <summary>
        /// Auto is -1, so None (0) is the zero-initialised value and the hidden _RangeType_Max_
        /// takes 11.
        /// </summary>
        RangeType_Auto = -1,
        RangeType_None,
        RangeType_All,
        RangeType_First,
        RangeType_Last,
        RangeType_Odd,
        RangeType_Even,
        RangeType_Exact,
        RangeType_Array,
        RangeType_Current,
        RangeType_CurrentRect,
        RangeType_CustomRect,
        [TypeLibVar(TypeLibVarFlags.FHidden)]
        _RangeType_Max_
    }

    public enum SpellCheckCaps
    {
        SpellCheck_Spelling = 1,
        SpellCheck_Hyphenation
    }

    public enum SpellCheckResult
    {
        SpellCheckRes_Unknown,
        SpellCheckRes_OK,
        SpellCheckRes_NoLang,
        SpellCheckRes_LangPending,
        SpellCheckRes_SpellDisabled,
        SpellCheckRes_NoChecker
    }

    public enum StdPaperGroupID
    {
        StdPaperGroup_ISO,
        StdPaperGroup_ANSI,
        StdPaperGroup_Envelope,
        StdPaperGroup_JIS,
        StdPaperGroup_Misc,
        /// <summary>
        /// Takes 5, the number of paper groups before it.
        /// </summary>
        [TypeLibVar(TypeLibVarFlags.FHidden)]
        _StdPaperGroup_Max_
    }

    public enum StdPaperID
    {
        StdPaper_A0,
        StdPaper_A1,
        StdPaper_A2,
        StdPaper_A3,
        StdPaper_A4,
        StdPaper_A5,
        StdPaper_B0,
        StdPaper_B1,
        StdPaper_B2,
        StdPaper_B4,
        StdPaper_B5,
        StdPaper_ANSI_A,
        StdPaper_ANSI_B,
        StdPaper_ANSI_Super_B,
        StdPaper_ANSI_C,
        StdPaper_ANSI_D,
        StdPaper_ANSI_E,
        StdPaper_ANSI_F,
        StdPaper_US_Legal,
        StdPaper_Statement,
        StdPaper_Executive,
        StdPaper_Folio,
        StdPaper_Quarto,
        StdPaper_Note,
        StdPaper_Envelope_9,
        StdPaper_Envelope_10,
        StdPaper_Envelope_11,
        StdPaper_Envelope_14,
        StdPaper_Envelope_DL,
        StdPaper_Envelope_C5,
        StdPaper_Envelope_C3,
        StdPaper_Envelope_C4,
        StdPaper_Envelope_C6,
        StdPaper_Envelope_C65,
        StdPaper_Envelope_B4,
        StdPaper_Envelope_B5,
        StdPaper_Envelope_B6,
        StdPaper_Envelope_Monarch,
        StdPaper_Envelope_Personal,
        StdPaper_JIS_B0,
        StdPaper_JIS_B1,
        StdPaper_JIS_B2,
        StdPaper_JIS_B3,
        StdPaper_JIS_B4,
        StdPaper_JIS_B5,
        StdPaper_JIS_B6,
        StdPaper_JIS_B7,
        StdPaper_18x24,
        StdPaper_24x36,
        StdPaper_30x42,
        /// <summary>
        /// Takes 50, the number of paper IDs from A0 (0) to 30x42 (49).
        /// </summary>
        [TypeLibVar(TypeLibVarFlags.FHidden)]
        _StdPaper_Max_
    }

    public enum UIX_AlignFlags
    {
        UIX_Align_Center = 1,
        /// <summary>
        /// VCenter takes 2 by implicit numbering, and ValidMask 15 is all four bits, so value &amp;
        /// ~15 is non-zero only when bits outside the defined set are present.
        /// </summary>
        UIX_Align_VCenter,
        UIX_Align_Right = 4,
        UIX_Align_Bottom = 8,
        UIX_Align_ValidMask = 15
    }

    public enum UIX_BlendType
    {
        UIX_BlendType_Normal,
        UIX_BlendType_DestOver,
        UIX_BlendType_Multiply,
        UIX_BlendType_Screen,
        UIX_BlendType_Overlay,
        UIX_BlendType_Darken,
        UIX_BlendType_Lighten,
        UIX_BlendType_ColorDodge,
        UIX_BlendType_ColorBurn,
        UIX_BlendType_HardLigth,
        UIX_BlendType_SoftLigth,
        UIX_BlendType_Difference,
        UIX_BlendType_Exclusion,
        UIX_BlendType_Contrast,
        UIX_BlendType_Invert,
        UIX_BlendType_XOR,
        UIX_BlendType_Plus,
        UIX_BlendType_Minus
    }

    public enum UIX_BorderStyle
    {
        UIX_BorderStyle_Top = 1,
        UIX_BorderStyle_Bottom = 2,
        UIX_BorderStyle_Left = 4,
        UIX_BorderStyle_Right = 8
    }

    public enum UIX_BrushType
    {
        UIX_BrushType_Solid,
        UIX_BrushType_Gradient,
        UIX_BrushType_Chessboard,
        UIX_BrushType_Hatched
    }

    public enum UIX_ButtonStyleFlags
    {
        /// <summary>
        /// Button style bits start at 256, leaving bits 0 to 7 clear; 4194304 (bit 22) is
        /// unassigned between OneTextRow and Flat.
        /// </summary>
        UIX_ButtonStyle_Splitted = 256,
        UIX_ButtonStyle_Left = 512,
        UIX_ButtonStyle_Right = 1024,
        UIX_ButtonStyle_Top = 2048,
        UIX_ButtonStyle_Bottom = 4096,
        UIX_ButtonStyle_WrapText = 8192,
        UIX_ButtonStyle_WrapHeader = 16384,
        UIX_ButtonStyle_TextBelowIcon = 32768,
        UIX_ButtonStyle_ColorPicker = 65536,
        UIX_ButtonStyle_DropDown = 131072,
        UIX_ButtonStyle_WholeDropDown = 262144,
        UIX_ButtonStyle_Default = 524288,
        UIX_ButtonStyle_SemitranspHeader = 1048576,
        UIX_ButtonStyle_OneTextRow = 2097152,
        UIX_ButtonStyle_Flat = 8388608,
        UIX_ButtonStyle_ReturnMenuNotify = 16777216,
        UIX_ButtonStyle_IconNoGaps = 33554432,
        UIX_ButtonStyle_FlatBorder = 67108864,
        UIX_ButtonStyle_NoInputFocus = 134217728,
        UIX_ButtonStyle_NoAutoMnemonics = 268435456
    }

    public enum UIX_CharFormatMask
    {
        UIX_CharFormat_FontSize = 1,
        UIX_CharFormat_FontName = 2,
        UIX_CharFormat_FontWeight = 4,
        UIX_CharFormat_FontStyle = 8,
        UIX_CharFormat_OffsetY = 16,
        UIX_CharFormat_CharSpacing = 32,
        UIX_CharFormat_VScale = 64,
        UIX_CharFormat_HScale = 128,
        UIX_CharFormat_TextColor = 256,
        UIX_CharFormat_BackColor = 512,
        UIX_CharFormat_FontStretch = 1024,
        UIX_CharFormat_FontID = 2048,
        UIX_CharFormat_BaseLineDelta = 4096,
        UIX_CharFormat_StrokeWidth = 8192,
        UIX_CharFormat_StrokeColor = 16384,
        UIX_CharFormat_FontSizeDelta = 32768,
        UIX_CharFormat_LinkID = 65536
    }


    public enum UIX_ClearSelFlags
    {
        UIX_ClearSel_SelChanged = 1,
        /// <summary>
        /// MultSelChanged is 3 and contains the SelChanged bit (1), so value &amp; SelChanged is
        /// also true for MultSelChanged; test bit 2 to tell them apart.
        /// </summary>
        UIX_ClearSel_MultSelChanged = 3,
        UIX_ClearSel_NeedRedrawAll = 4
    }


    /// <summary>
    /// Two ints make an 8-byte layout with no padding.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 4)]
    public struct UIX_CmdAccel
    {
        public int nMod;
        public int nKey;
    }

    public enum UIX_CmdBarSize
    {
        UIX_CmdBarSize_Normal,
        UIX_CmdBarSize_Large,
        /// <summary>
        /// Takes 2, the count of sizes before it, and unlike the other sentinels here it carries no
        /// FHidden attribute.
        /// </summary>
        _UIX_CmdBarSize_Max_
    }

    public enum UIX_CmdBarStyleFlags
    {
        UIX_CmdBarStyle_Minimized = 256,
        UIX_CmdBarStyle_NoGripper = 512,
        UIX_CmdBarStyle_NoFloat = 1024,
        UIX_CmdBarStyle_NoToggleBtn = 2048,
        UIX_CmdBarStyle_Customizable = 4096,
        UIX_CmdBarStyle_MenuBar = 8192,
        UIX_CmdBarStyle_Hidden = 65536,
        UIX_CmdBarStyle_Center = 131072,
        UIX_CmdBarStyle_Right = 262144,
        UIX_CmdBarStyle_ChevronAllowed = 524288
    }

    [StructLayout(LayoutKind.Sequential, Pack = 4)]
    public struct UIX_CmdCtlNotifyInfo
    {
        public UIX_NotifyInfo Data;
        /// <summary>
        /// UnmanagedType.Interface marshals this field as a COM interface pointer, placed after the
        /// embedded UIX_NotifyInfo value.
        /// </summary>
        [MarshalAs(UnmanagedType.Interface)]
        public IUIX_Event pEvent;
    }

    public enum UIX_CmdCustomizedFlags
    {
        UIX_CmdCustomized_Panes = 1,
        /// <summary>
        /// Lines takes 2 by implicit numbering, so the five members occupy bits 0 to 4 (1, 2, 4, 8,
        /// 16).
        /// </summary>
        UIX_CmdCustomized_Lines,
        UIX_CmdCustomized_Bars = 4,
        UIX_CmdCustomized_Items = 8,
        UIX_CmdCustomized_Commands = 16
    }

}
