/*
 * Defines the structs and int-based enums passed through the PDFXEdit COM interfaces. The structs
 * use sequential layout, so their field order and packing must match the native side: the
 * double-based ones pack at 8 bytes and the float-based ones at 4. The quad structs embed four
 * points inline. Some enums are ordinal codes, often ending in a sentinel equal to their member
 * count. Others are bit flags that combine with OR and include masks, aliases or sign-bit members.
 * Nothing here holds state or runs logic, so correctness rests on values and layout alone.
 */
using System.Runtime.InteropServices;

namespace PDFXEdit {
	/// <summary>
	/// Two doubles at offsets 0 and 8, 16 bytes in all; Pack = 8 keeps the doubles naturally
	/// aligned when nested in PXC_Quad.
	/// </summary>
	[StructLayout(LayoutKind.Sequential, Pack = 8)]
	public struct PXC_Point {
		public double x;
		public double y;
	}

	/// <summary>
	/// Float counterpart of PXC_Point, 8 bytes; floats need only 4-byte alignment.
	/// </summary>
	[StructLayout(LayoutKind.Sequential, Pack = 4)]
	public struct PXC_PointF {
		public float x;
		public float y;
	}

	/// <summary>
	/// ProfileFlag_BuiltIn is int.MinValue, the sign bit, so any value carrying it is negative and
	/// must be tested with a bitwise AND rather than a comparison; the other three flags are bits
	/// 16 to 18.
	/// </summary>
	public enum PXC_ProfileFlags : int {
		ProfileFlag_BuiltIn = -2147483648,
		ProfileFlag_Input = 65536,
		ProfileFlag_Output = 131072,
		ProfileFlag_DotGain = 262144
	}

	[StructLayout(LayoutKind.Sequential, Pack = 8)]
	public struct PXC_Quad {
        /// <summary>
        /// ByValArray with SizeConst = 4 embeds four points inline (64 bytes) rather than a
        /// pointer; default(PXC_Quad) leaves pt null, so allocate a four-element array before
        /// filling it.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)]
		public PXC_Point[] pt;
	}

	[StructLayout(LayoutKind.Sequential, Pack = 4)]
	public struct PXC_QuadF {
        /// <summary>
        /// Same inline layout as PXC_Quad, here 4 × 8 = 32 bytes of floats.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)]
		public PXC_PointF[] pt;
	}

	[StructLayout(LayoutKind.Sequential, Pack = 8)]
	public struct PXC_Rect {
		/// <summary>
		/// Sequential layout makes the order left, bottom, right, top the native order; reordering
		/// these fields would swap coordinates across the boundary.
		/// </summary>
		public double left;
		public double bottom;
		public double right;
		public double top;
	}

	[StructLayout(LayoutKind.Sequential, Pack = 4)]
	public struct PXC_RectF {
		public float left;
		public float bottom;
		public float right;
		public float top;
	}

	/// <summary>
	/// RemoveXMP_All is 4095 (0xFFF), so besides every named flag it also sets the unnamed values
	/// 16 and 256 through 2048.
	/// </summary>
	public enum PXC_RemoveXMPFlags : int {
		RemoveXMP_Document = 1,
		RemoveXMP_DocInfo = 2,
		RemoveXMP_Pages = 4,
		RemoveXMP_Images = 8,
		RemoveXMP_XForms = 32,
		RemoveXMP_Fonts = 64,
		RemoveXMP_ColorSpace = 128,
		RemoveXMP_All = 4095
	}

	/// <summary>
	/// Ordinal codes 0 to 7, not bit flags; OR-ing two gives another member, e.g. RC_TextColor (1)
	/// | RC_LineArtFillColor (3) = 3.
	/// </summary>
	public enum PXC_RenderColor : int {
		RC_BackgroudColor,
		RC_TextColor,
		RC_LineArtStrokeColor,
		RC_LineArtFillColor,
		RC_FieldsHighlightFillColor,
		RC_FieldsHighlightBorderColor,
		RC_PageColor1,
		RC_PageColor2
	}

	/// <summary>
	/// Distinct powers of two from 1 to 512 that combine with OR, e.g. RF_SmoothLineArts |
	/// RF_SmoothImages = 6.
	/// </summary>
	public enum PXC_RenderFlags : int {
		RF_DisplayLargeImages = 1,
		RF_SmoothLineArts = 2,
		RF_SmoothImages = 4,
		RF_OverrideTextColor = 8,
		RF_OverrideLineArtColor = 16,
		RF_OverrideOnlyBlack = 32,
		RF_OverrideBackgroundColor = 64,
		RF_OverrideLineWidth = 128,
		RF_NoFillBackground = 256,
		RF_EnchanceThinLines = 512
	}

	public enum PXC_RenderType : int {
		RenderType_ModeView,
		RenderType_ModePrint,
		RenderType_ModeExport,
		RenderType_ModeInteractiveView,
		RenderType_ModePrintPreview,
		/// <summary>
		/// Equals 5, the count of real modes; it serves as a loop bound or array size, not as a
		/// mode.
		/// </summary>
		_RenderType_Last_
	}

	public enum PXC_RenderingIntent : int {
		RI_Perceptual,
		RI_RelativeColorimetric,
		RI_Saturation,
		RI_AbsoluteColorimetric,
		_RI_Last_
	}

	public enum PXC_ReplyType : int {
		RT_None,
		RT_Reply,
		RT_State,
		RT_Group,
		_RT_Last_
	}

	/// <summary>
	/// Codes start at 1, so 0 names no object, and _Perm_ObjLast_ = 11 is one past
	/// Perm_ObjReaderAnnot (10).
	/// </summary>
	public enum PXC_RequestObj : int {
		Perm_ObjDoc = 1,
		Perm_ObjPage,
		Perm_ObjLink,
		Perm_ObjBookmark,
		Perm_ObjThumbnail,
		Perm_ObjAnnot,
		Perm_ObjForm,
		Perm_ObjSignature,
		Perm_ObjEF,
		Perm_ObjReaderAnnot,
		_Perm_ObjLast_
	}

	/// <summary>
	/// Sequential codes from Perm_OperAll (1) to Perm_OperSearch (33), with _Perm_OperLast_ = 34;
	/// they cannot be OR-ed, e.g. Create (2) | Delete (3) = 3.
	/// </summary>
	public enum PXC_RequestOper : int {
		Perm_OperAll = 1,
		Perm_OperCreate,
		Perm_OperDelete,
		Perm_OperModify,
		Perm_OperCopy,
		Perm_OperAccessible,
		Perm_OperSelect,
		Perm_OperOpen,
		Perm_OperSecure,
		Perm_OperPrintHigh,
		Perm_OperPrintLow,
		Perm_OperFillIn,
		Perm_OperRotate,
		Perm_OperCrop,
		Perm_OperSummarize,
		Perm_OperInsert,
		Perm_OperReplace,
		Perm_OperReorder,
		Perm_OperFullSave,
		Perm_OperImport,
		Perm_OperExport,
		Perm_OperAny,
		Perm_OperUnknownOpr,
		Perm_OperSubmitStandalone,
		Perm_OperSpawnTemplate,
		Perm_OperOnline,
		Perm_OperSummaryView,
		Perm_OperBarcodePlaintext,
		Perm_OperUIsave,
		Perm_OperUIprint,
		Perm_OperUIemail,
		Perm_OperSnapshot,
		Perm_OperSearch,
		_Perm_OperLast_
	}

	public enum PXC_SMaskType : int {
		SMaskType_None,
		SMaskType_Alpha,
		SMaskType_Luminosity
	}

	public enum PXC_SecurityHandlerFeatures : int {
		SecHandlerFeature_IsDRM = 1,
		SecHandlerFeature_CanCreate = 2,
		SecHandlerFeature_CanChangeSettings = 4,
		SecHandlerFeature_CanShowDetails = 8,
		SecHandlerFeature_Policy = 16
	}

	/// <summary>
	/// Permit_All (-4) sets every bit except the lowest two. Permit_Nothing (-3904) equals ~0xF3F:
	/// it clears bits 0–5 and 8–11, removing every named permission, yet bits 6, 7 and 12 upward
	/// stay set, so it is not zero.
	/// </summary>
	public enum PXC_SecurityPermissions : int {
		Permit_Printing = 4,
		Permit_Modification = 8,
		Permit_Copying_And_TextGraphicsExtractions = 16,
		Permit_Add_And_Modify_Annotations = 32,
		Permit_FormFilling = 256,
		Permit_TextGraphicsExtractions = 512,
		Permit_Assemble = 1024,
		Permit_HighQualityPrinting = 2048,
		Permit_Nothing = -3904,
		Permit_All = -4
	}

	/// <summary>
	/// The explicit 1 pins Shading_Function through Shading_Tensor to 1 through 7, leaving 0 for
	/// Shading_Unknown.
	/// </summary>
	public enum PXC_ShadingType : int {
		Shading_Unknown,
		Shading_Function = 1,
		Shading_Axial,
		Shading_Radial,
		Shading_FreeForm,
		Shading_LatticeForm,
		Shading_Coons,
		Shading_Tensor
	}

	/// <summary>
	/// The low two bits hold a position code read with STLF_Position_Mask, and Default and Top
	/// share 0. AllowSubstitution lies outside the mask: Baseline | AllowSubstitution = 258, and
	/// 258 &amp; 3 = 2.
	/// </summary>
	public enum PXC_ShowTextLineFlags : int {
		STLF_Default = 0,
		STLF_Top = 0,
		STLF_Middle = 1,
		STLF_Baseline = 2,
		STLF_Bottom = 3,
		STLF_Position_Mask = 3,
		STLF_AllowSubstitution = 256
	}

	/// <summary>
	/// Packs three groups: a graphics choice (0–2), a text direction (16 or 32) and independent
	/// text-item bits from 256 up. NoGraphics and TextDir_Auto are both 0, e.g. Sign_GR_Image |
	/// Sign_TextDir_RTL | Sign_TX_Date = 545.
	/// </summary>
	public enum PXC_SignDocumentFlags : int {
		Sign_GR_NoGraphics = 0,
		Sign_GR_Image = 1,
		Sign_GR_Name = 2,
		Sign_TextDir_Auto = 0,
		Sign_TextDir_LTR = 16,
		Sign_TextDir_RTL = 32,
		Sign_TX_Name = 256,
		Sign_TX_Date = 512,
		Sign_TX_Location = 1024,
		Sign_TX_Reason = 2048,
		Sign_TX_DName = 4096,
		Sign_TX_Labels = 8192,
		Sign_TX_Subject = 16384,
		Sign_TX_Logo = 32768
	}

	[StructLayout(LayoutKind.Sequential, Pack = 8)]
	public struct PXC_Size {
		public double cx;
		public double cy;
	}

	[StructLayout(LayoutKind.Sequential, Pack = 4)]
	public struct PXC_SizeF {
		public float cx;
		public float cy;
	}

	public enum PXC_SortType : int {
		Sort_None,
		Sort_Desc = 1,
		Sort_Asc,
		Sort_Disabled,
		_Sort_Last_
	}

	/// <summary>
	/// Unknown takes -1, so Raw is 0 and _SoundEncoding_Last_ = 4 counts only the valid encodings.
	/// </summary>
	public enum PXC_SoundDataEncodingType : int {
		SoundEncoding_Unknown = -1,
		SoundEncoding_Raw,
		SoundEncoding_Signed,
		SoundEncoding_muLaw,
		SoundEncoding_ALaw,
		_SoundEncoding_Last_
	}

	/// <summary>
	/// Numbering starts at -1, so SEM_AV3 is 0 and SEM_AV10 is 5; the digits in the names are not
	/// the numeric values.
	/// </summary>
	public enum PXC_StdEncryptionMehtod : int {
		SEM_NoEncryption = -1,
		SEM_AV3,
		SEM_AV5,
		SEM_AV6,
		SEM_AV7,
		SEM_AV9,
		SEM_AV10
	}

	public enum PXC_StdPatternType : int {
		StdPattern_CrossHatch,
		StdPattern_CrossDiagonal,
		StdPattern_DiagonalLeft,
		StdPattern_DiagonalRight,
		StdPattern_Horizontal,
		StdPattern_Vertical,
		StdPattern_Squiggly,
		_StdPattern_Last_
	}

	/// <summary>
	/// FSAF_Mask covers the low 16 bits. FSAFE_IncludeNMKey is bit 28, so value &amp; FSAF_Mask
	/// drops it. The value 4096 has no name.
	/// </summary>
	public enum PXC_SubmitFormActionFlags : int {
		FSAF_Exclude = 1,
		FSAF_IncludeNoValues = 2,
		FSAF_ExportAsHTML = 4,
		FSAF_Method_GET = 8,
		FSAF_Submit_Coords = 16,
		FSAF_XFDF = 32,
		FSAF_IncludeAppendSaves = 64,
		FSAF_IncludeAnnots = 128,
		FSAF_SubmitPDF = 256,
		FSAF_CanonicalDates = 512,
		FSAF_ExcludeNonUserAnnots = 1024,
		FSAF_ExcludeFKey = 2048,
		FSAF_EmbeddForm = 8192,
		FSAF_Mask = 65535,
		FSAFE_IncludeNMKey = 268435456
	}

	public enum PXC_TabStopAlign : int {
		TSA_Left,
		TSA_Center,
		TSA_Right,
		TSA_After,
		TSA_Before,
		TSA_Decimal
	}

	public enum PXC_TabStopLeaderType : int {
		TSLT_Space,
		TSLT_Dots,
		TSLT_DashDots,
		TSLT_Dash,
		TSLT_Solid,
		TSLT_Content
	}

	/// <summary>
	/// One character may carry several bits, e.g. TCF_WordBegin | TCF_LineBegin = 48; 256 and 512
	/// are unassigned.
	/// </summary>
	public enum PXC_TextCharFlags : int {
		TCF_WordSeparator = 1,
		TCF_Hyphen = 2,
		TCF_WhiteSpace = 4,
		TCF_SyntheticSpace = 8,
		TCF_WordBegin = 16,
		TCF_LineBegin = 32,
		TCF_ParaBegin = 64,
		TCF_SearchWordSeparator = 128,
		TCF_Hidden = 1024,
		TCF_RTLChar = 2048,
		TCF_FromLigature = 4096,
		TCF_LigatureBegin = 8192,
		TCF_Expanded = 16384,
		TCF_ExpandedBegin = 32768
	}

	/// <summary>
	/// TCSF_DblUnderline (48) contains the Underline bit 16, and TCSF_DblStrikeout (768) contains
	/// the Strikeout bit 256. A single-bit test therefore also matches the double form; compare the
	/// full value to tell them apart.
	/// </summary>
	public enum PXC_TextCharStyleFlags : int {
		TCSF_Normal = 1,
		TCSF_Shifted = 2,
		TCSF_SubScript = 4,
		TCSF_SuperScript = 8,
		TCSF_Underline = 16,
		TCSF_DblUnderline = 48,
		TCSF_Strikeout = 256,
		TCSF_DblStrikeout = 768
	}

	/// <summary>
	/// Every strikeout member contains 2 and every underline member contains 1. Adding 16 or 256
	/// gives the word form and 32 or 512 the double form, e.g. StrikeOutDoubleWord = 2|16|32 = 50
	/// and UnderlineDoubleWord = 1|256|512 = 769.
	/// </summary>
	public enum PXC_TextEffectFlags : int {
		TEF_Underline = 1,
		TEF_StrikeOut = 2,
		TEF_StrikeOutWord = 18,
		TEF_StrikeOutDouble = 34,
		TEF_StrikeOutDoubleWord = 50,
		TEF_UnderlineWord = 257,
		TEF_UnderlineDouble = 513,
		TEF_UnderlineDoubleWord = 769,
		TEF_SuperScript = 4096,
		TEF_SubScript = 8192,
		TEF_UseKerning = 16777216
	}

	/// <summary>
	/// TJ_Top, TJ_Middle and TJ_Bottom reuse 0, 1 and 2, so they equal TJ_Left, TJ_Center and
	/// TJ_Right. A C# switch cannot hold separate case labels for both names of a pair.
	/// </summary>
	public enum PXC_TextJustification : int {
		TJ_Default = -1,
		TJ_Left,
		TJ_Center,
		TJ_Right,
		TJ_Justify,
		TJ_JustifyAll,
		TJ_Radix,
		TJ_Top = 0,
		TJ_Bottom = 2,
		TJ_Middle = 1
	}

	public enum PXC_ParaFormatMask : int {
		PFM_Align = 1,
		PFM_StartIndent = 2,
		PFM_LineSpacing = 4,
		PFM_MarginLeft = 8,
		PFM_MarginRight = 16,
		PFM_MarginTop = 32,
		PFM_MarginBottom = 64,
		PFM_DefTab = 128,
		PFM_TabStops = 256,
		PFM_Widows = 512,
		PFM_Orphans = 1024,
		PFM_Radix = 2048
	}

	/// <summary>
	/// Numbering starts at 1, so a zeroed value matches no member.
	/// </summary>
	public enum PXC_PatternPaintType : int {
		Pattern_PaintColored = 1,
		Pattern_PaintUnColored
	}

	public enum PXC_PatternTilingType : int {
		PatternTiling_Constant = 1,
		PatternTiling_NoDistortion,
		PatternTiling_Fastest
	}

	/// <summary>
	/// As above, 0 matches neither pattern type.
	/// </summary>
	public enum PXC_PatternType : int {
		Pattern_Tiling = 1,
		Pattern_Shading
	}

	public enum PXC_TextLineFlags : int {
		TLF_FreeRotate = 1,
		TLF_HasSkew = 2,
		TLF_MainLine = 4,
		TLF_HasExpandedLigatures = 8,
		TLF_HasSyntheticSpaces = 16
	}

    [StructLayout(LayoutKind.Sequential, Pack = 8)]
	public struct PXC_TextLineInfo {
		public PXC_Matrix Matrix;
		public PXC_RectF rcBBox;
        /// <summary>
        /// ComAliasName only records the type-library alias; the field still marshals as a 4-byte
        /// unsigned int.
        /// </summary>
        [ComAliasName("PDFXEdit.ULONG_T")] public uint nFirstCharIndex;
        [ComAliasName("PDFXEdit.ULONG_T")] public uint nCharsCount;
        [ComAliasName("PDFXEdit.ULONG_T")] public uint nFlags;
        [ComAliasName("PDFXEdit.ULONG_T")] public uint nBlockIndex;
        [ComAliasName("PDFXEdit.ULONG_T")] public uint nParaIndex;
	}

	[StructLayout(LayoutKind.Sequential, Pack = 4)]
	public struct PXC_TextParaInfo {
        [ComAliasName("PDFXEdit.ULONG_T")] public uint nFirstLineIndex;
        [ComAliasName("PDFXEdit.ULONG_T")] public uint nLinesCount;
		public PXC_TextJustification nTextAlign;
		public PXC_RectF rcBBox;
	}

	/// <summary>
	/// TRM_Clip_Flag (4) OR-ed with codes 0 to 3 yields the clipping variants, e.g. TRM_Clip_Stroke
	/// = 1 | 4 = 5 and TRM_Clip = 3 | 4 = 7; TRM_Clip_Flag and TRM_Clip_Fill are both 4.
	/// </summary>
	public enum PXC_TextRenderingMode : int {
		TRM_Fill,
		TRM_Stroke,
		TRM_FillStroke,
		TRM_None,
		TRM_Clip_Flag,
		TRM_Clip_Fill = 4,
		TRM_Clip_Stroke,
		TRM_Clip_FillStroke,
		TRM_Clip
	}

	public enum PXC_TextSmoothMode : int {
		TSM_None,
		TSM_Antialias,
		TSM_ClearType
	}

	public enum PXC_TextSpacingMode : int {
		TSPM_Original,
		TSPM_Single,
		TSPM_Proportional,
		_TSPM_Last_
	}

	/// <summary>
	/// _Trigger_Last_ = 22 is one past Trigger_AfterPrinting (21) and counts Trigger_Unknown too.
	/// </summary>
	public enum PXC_TriggerType : int {
		Trigger_Unknown,
		Trigger_Enter,
		Trigger_Exit,
		Trigger_Down,
		Trigger_Up,
		Trigger_GotInputFocus,
		Trigger_LossInputFocus,
		Trigger_AnnotationsPageOpened,
		Trigger_AnnotationsPageClosed,
		Trigger_AnnotationsPageStayVisible,
		Trigger_AnnotationsPageStayInvisible,
		Trigger_PageOpened,
		Trigger_PageClosed,
		Trigger_Keystroke,
		Trigger_Format,
		Trigger_Validate,
		Trigger_Calculate,
		Trigger_BeforeClosing,
		Trigger_BeforeSaving,
		Trigger_AfterSaving,
		Trigger_BeforePrinting,
		Trigger_AfterPrinting,
		_Trigger_Last_
	}

	/// <summary>
	/// Perm_ReqDenied is 0, so a zeroed or default status reads as denied.
	/// </summary>
	public enum PXC_PermStatus : int {
		Perm_ReqDenied,
		Perm_ReqGranted,
		Perm_ReqUnknownObject,
		Perm_ReqUnknownOperation,
		Perm_ReqOperationNA,
		Perm_ReqPending
	}

	/// <summary>
	/// PermF_All (-1) sets every bit, and PermF_User (-4) sets all but Open and Secure.
	/// PermF_Settable (60) is Print | Edit | Copy | EditNotes. The values 4096 to 16384 are unused.
	/// </summary>
	public enum PXC_PermsFlags : int {
		PermF_Open = 1,
		PermF_Secure = 2,
		PermF_Print = 4,
		PermF_Edit = 8,
		PermF_Copy = 16,
		PermF_EditNotes = 32,
		PermF_SaveAs = 64,
		PermF_Ext = 128,
		PrivPermF_FillandSign = 256,
		PrivPermF_Accessible = 512,
		PrivPermF_DocAssembly = 1024,
		PrivPermF_HighPrint = 2048,
		PermF_Owner = 32768,
		PrivPermF_FormSubmit = 65536,
		PrivPermF_FormSpawnTempl = 131072,
		PermF_All = -1,
		PermF_Settable = 60,
		PermF_User = -4
	}

	public enum PXC_WidgetButtonTextPosition : int {
		WidgetText_TextOnly,
		WidgetText_IconOnly,
		WidgetText_IconTextV,
		WidgetText_TextIconV,
		WidgetText_IconTextH,
		WidgetText_TextIconH,
		WidgetText_Overlay
	}

	public enum PXC_WidgetIconScaleCondition : int {
		WidgetScaleIcon_Always,
		WidgetScaleIcon_Never,
		WidgetScaleIcon_IconTooBig,
		WidgetScaleIcon_IconTooSmall
	}

	public enum PXC_WidgetIconScaleType : int {
		WidgetIcon_ScaleProportional,
		WidgetIcon_ScaleAnamorphic
	}

	/// <summary>
	/// WatermarkFlag_Default is 0, meaning no flag; the Invisible bits 256 to 1024 sit apart from
	/// the low bits 1 to 8.
	/// </summary>
	public enum PXC_WatermarkFlags : int {
		WatermarkFlag_Default = 0,
		WatermarkFlag_OffsetsInPercent = 1,
		WatermarkFlag_PlaceOnBackground = 2,
		WatermarkFlag_ScaleToPage = 4,
		WatermarkFlag_ImageKeepAspect = 8,
		WatermarkFlag_InvisibleOnView = 256,
		WatermarkFlag_InvisibleOnPrint = 512,
		WatermarkFlag_InvisibleOnExport = 1024
	}

	public enum PXC_WatermarkType : int {
		Watermark_Text,
		Watermark_Image,
		Watermark_PDF
	}

	/// <summary>
	/// XGT__Max_ = 1 bounds the known types, and XGT_Unknown at -1 lies outside that range.
	/// </summary>
	public enum PXC_XGroupType : int {
		XGT_Unknown = -1,
		XGT_Transparency,
		XGT__Max_
	}

	[StructLayout(LayoutKind.Sequential, Pack = 8)]
	public struct PXC_XYZColor {
		public double n_X;
		public double n_Y;
		public double n_Z;
	}

	/// <summary>
	/// PlaceContent_After is 0, so it applies whenever neither Replace nor Before is set; the other
	/// members are single bits 1 to 16.
	/// </summary>
	public enum PXC_PlaceContentFlags : int {
		PlaceContent_After = 0,
		PlaceContent_Cancel = 1,
		PlaceContent_Replace = 2,
		PlaceContent_Before = 4,
		PlaceContent_NoBalance = 8,
		PlaceContent_ResetState = 16
	}

	public enum PXC_PrintColorOverrideMode : int {
		PrintColorOverride_Auto = 0,
		PrintColorOverride_Gray = 1,
		PrintColorOverride_Mono = 2,
		PrintColorOverride_Color = 3,
		_PrintColorOverride_Last_ = 4
	}

	public enum PXC_PrintContentFlags : int {
		PrintContent_Page = 1,
		PrintContent_Markups = 2,
		PrintContent_Stamps = 4,
		PrintContent_Widgets = 8,
		PrintContent_FieldsDataOnly = 16,
		PrintContent_Notes = 32,
		PrintContent_NotePopups = 64,
		PrintContent_Media = 128,
		PrintContent_PrintMarks = 256
	}

	/// <summary>
	/// PrintDuplex_Max = 4 is a bound, not a duplex mode.
	/// </summary>
	public enum PXC_PrintDuplexMode : int {
		PrintDuplex_Auto,
		PrintDuplex_None,
		PrintDuplex_LongEdge,
		PrintDuplex_ShortEdge,
		PrintDuplex_Max
	}

	public enum PXC_PrintTextModes : int {
		PrintText_Auto,
		PrintText_OutlineForEmbeddFont,
		PrintText_OutlineAlways,
		PrintText_BitmapForEmbeddFont,
		PrintText_BitmapAlways,
		_PrintText_Last_
	}

	public enum PXC_ProfileWorkingSpace : int {
		PWS_Gray,
		PWS_RGB,
		PWS_CMYK,
		_PWS_Last_
	}

	#region XPDF_Streams
	/// <summary>
	/// AES_V1 jumps to 5, so 3 and 4 match no member and AES_V2 and AES_V3 become 6 and 7.
	/// </summary>
	public enum PXS_CryptMethod : int {
		CF_METHOD_Identity,
		CF_METHOD_NONE,
		CF_METHOD_RC4_V2,
		CF_METHOD_AES_V1 = 5,
		CF_METHOD_AES_V2,
		CF_METHOD_AES_V3
	}

	public enum PXS_CryptState : int {
		State_Ok,
		State_NeedInBuffer,
		State_NeedOutBuffer
	}

	public enum PXS_DoublePrecision : int {
		Precision_Auto = 0,
		Precision_Default = 6,
		Precision_Max = 15
	}

	/// <summary>
	/// The only member; a zero atom compares equal to INVALID_PDF_ATOM.
	/// </summary>
	public enum PXS_PDFAtomDefs : int {
		INVALID_PDF_ATOM = 0
	}

	/// <summary>
	/// PVT_INVALID takes -1, so a zeroed value reads as PVT_Null (0), not as invalid; PVT_Stream is
	/// 8.
	/// </summary>
	public enum PXS_PDFVariantType : int {
		PVT_INVALID = -1,
		PVT_Null,
		PVT_Integer,
		PVT_Double,
		PVT_Boolean,
		PVT_Name,
		PVT_String,
		PVT_Dictionary,
		PVT_Array,
		PVT_Stream
	}

	public enum PXS_StreamDecodeDepth : int {
		DecodeDepth_All = -2,
		DecodeDepth_Raw = -1,
		DecodeDepth_DecryptOnly = 0
	}

	/// <summary>
	/// SEDF_Default means no flag; the value 8 is unassigned.
	/// </summary>
	public enum PXS_StreamEncodeDecodeFlags : int {
		SEDF_Default = 0,
		SEDF_ByteMode = 1,
		SEDF_IgnoreFKey = 2,
		SEDF_ConvertYCbCr = 4,
		SEDF_ReplaceLZWByZIP = 16,
		SEDF_LossLess = 32
	}

    [StructLayout(LayoutKind.Sequential, Pack = 4)]
	public struct PXS_StreamEncoderParamStruct {
        [ComAliasName("PDFXEdit.ULONG_T")] public uint m_nObjNumber;
        [ComAliasName("PDFXEdit.ULONG_T")] public uint m_nRevNumber;
        [ComAliasName("PDFXEdit.ULONG_T")] public uint m_StreamType;
		/// <summary>
		/// Three uints fill offsets 0–11 and these shorts 12 and 14, so the first interface field
		/// starts at 16 in both 32- and 64-bit processes.
		/// </summary>
		public short m_bCryptInFilter;
		public short m_bNeedCrypt;
		/// <summary>
		/// Marshaled as a COM interface pointer; a null reference passes a null pointer.
		/// </summary>
		[MarshalAs(UnmanagedType.Interface)] public IPXS_PDFVariant m_CryptFilterParams;
		[MarshalAs(UnmanagedType.Interface)] public IPXS_PDFVariant m_NewCryptParams;
	}

	public enum PXS_StreamFilterFlags : int {
		SFF_Identity = 1,
		SFF_Crypt = 2,
		SFF_SupportByteMode = 16,
		SFF_LossLess = 32,
		SFF_Image = 64,
		SFF_HasParams = 128,
		SFF_ParamsAreOptional = 256
	}

    /// <summary>
    /// Pack = 4 caps pDict's alignment at 4 even in 64-bit processes: nType at 0, pDict at 4, then
    /// the three uints at 12, 16 and 20 (24 bytes). On 32-bit they sit at 8, 12 and 16 (20 bytes).
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 4)]
	public struct PXS_StreamInfo {
		public PXS_StreamType nType;
		[MarshalAs(UnmanagedType.Interface)] public IPXS_PDFVariant pDict;
        [ComAliasName("PDFXEdit.ULONG_T")] public uint nWidth;
        [ComAliasName("PDFXEdit.ULONG_T")] public uint nHeight;
        [ComAliasName("PDFXEdit.ULONG_T")] public uint nComponents;
	}

	public enum PXS_StreamSetDataFlags : int {
		SetDataFlag_RawData = 4096
	}

	/// <summary>
	/// Stream_Generic is 0, so a zeroed value reads as a generic stream.
	/// </summary>
	public enum PXS_StreamType : int {
		Stream_Generic,
		Stream_Content,
		Stream_Image,
		Stream_InlineImage,
		Stream_Metadata
	}

	/// <summary>
	/// SVF_Valid means no bit set. SVF_Corrected is the sign bit, so a corrected result is
	/// negative; test bits with &amp; rather than comparing with zero. The values 2048 through
	/// 2097152 are unnamed.
	/// </summary>
	public enum PXS_StructureValidationFlags : int {
		SVF_Valid = 0,
		SVF_XRefChunkNotFound = 1,
		SVF_ErrorsInXRef = 2,
		SVF_ErrorsInXRefNonCritical = 4,
		SVF_InvalidObjRef = 8,
		SVF_BrokenObj = 16,
		SVF_BrokenObjNonCritical = 32,
		SVF_MissalignedObj = 64,
		SVF_BrokenObjStream = 128,
		SVF_ErrorsInTrailer = 256,
		SVF_UnrecoveredErrorsInTrailer = 512,
		SVF_LargerFileNotTruncated = 1024,
		SVF_IoReadFailed = 4194304,
		SVF_FailLoadValidObject = 8388608,
		SVF_WarnFutureObjRef = 16777216,
		SVF_ObjStreamNeedReparce = 1073741824,
		SVF_Corrected = -2147483648
	}
	#endregion

	#region PDF_Viewer
	public enum PXV_ActionHandlerEditFlags : int {
		AHEF_ReadOnly = 1,
		AHEF_NewAction = 2
	}

	public enum PXV_ActionHandlerFlags : int {
		AHF_Hidden = 1
	}

	/// <summary>
	/// PAEC_Last = 15 counts PAEC_Unknown (0) as well.
	/// </summary>
	public enum PXV_ActionTriggerClass : int {
		PAEC_Unknown,
		PAEC_App,
		PAEC_Batch,
		PAEC_Bookmark,
		PAEC_Console,
		PAEC_External,
		PAEC_Doc,
		PAEC_Field,
		PAEC_Link,
		PAEC_Page,
		PAEC_Menu,
		PAEC_Annot,
		PAEC_Screen,
		PAEC_DynamicStamp,
		PAEC_XFA,
		PAEC_Last
	}

	/// <summary>
	/// With no unknown member at 0, a zeroed value reads as PAESC_Keystroke; PAESC_Last = 21.
	/// </summary>
	public enum PXV_ActionTriggerSubclass : int {
		PAESC_Keystroke,
		PAESC_Validate,
		PAESC_Focus,
		PAESC_Blur,
		PAESC_Format,
		PAESC_Calculate,
		PAESC_MouseUp,
		PAESC_MouseDown,
		PAESC_MouseEnter,
		PAESC_MouseExit,
		PAESC_WillPrint,
		PAESC_DidPrint,
		PAESC_WillSave,
		PAESC_DidSave,
		PAESC_Init,
		PAESC_Exec,
		PAESC_Open,
		PAESC_WillClose,
		PAESC_Close,
		PAESC_InView,
		PAESC_OutView,
		PAESC_Last
	}

	public enum PXV_ActivateToolFlags : int {
		PXV_ActivateTool_ReActivating = 1
	}

	/// <summary>
	/// Zero means no hit. Every named area code is negative, -12 to -1, and AHT_FirstCP opens the
	/// positive range at 1.
	/// </summary>
	public enum PXV_AnnotHitTest : int {
		AHT_None = 0,
		AHT_LT = -12,
		AHT_MT = -11,
		AHT_RT = -10,
		AHT_MR = -9,
		AHT_RB = -8,
		AHT_MB = -7,
		AHT_LB = -6,
		AHT_ML = -5,
		AHT_Rotate = -4,
		AHT_Inside = -3,
		AHT_Center = -2,
		AHT_Edge = -1,
		AHT_FirstCP = 1
	}

	public enum PXV_AnnotStateModelFlag : int {
		ASMF_BuiltIn = 1,
		ASMF_Hidden = 2,
		ASMF_History = 4
	}

	public enum PXV_AppPrefsChanges : int {
		PXV_AppPrefsChange_Common,
		PXV_AppPrefsChange_ColorMan,
		PXV_AppPrefsChange_Performance,
		PXV_AppPrefsChange_Accessibility,
		PXV_AppPrefsChange_Forms,
		PXV_AppPrefsChange_PageDisplay,
		PXV_AppPrefsChange_PageRendering,
		PXV_AppPrefsChange_Measurement,
		PXV_AppPrefsChange_TextEditor,
		PXV_AppPrefsChange_Documents,
		PXV_AppPrefsChange_Registration,
		PXV_AppPrefsChange_Commenting,
		PXV_AppPrefsChange_DetectTextLinks,
		PXV_AppPrefsChange_CopyPageText,
		PXV_AppPrefsChange_Identity,
		PXV_AppPrefsChange_FullScreen,
		PXV_AppPrefsChange_Update,
		PXV_AppPrefsChange_Security,
		PXV_AppPrefsChange_CustomUI,
		PXV_AppPrefsChange_JavaScript,
		PXV_AppPrefsChange_UILang,
		PXV_AppPrefsChange_EMailSettings,
		/// <summary>
		/// FHidden marks this sentinel hidden in type-library metadata; its value, 22, is the count
		/// of change categories.
		/// </summary>
		[TypeLibVar(TypeLibVarFlags.FHidden)] _PXV_AppPrefsChange_Max_
	}

	/// <summary>
	/// PXV_AppSettingsOpt_None (-1) lies outside the range; the count, 10, covers Common (0)
	/// through PluginsData (9).
	/// </summary>
	public enum PXV_AppSettingsOptions : int {
		PXV_AppSettingsOpt_None = -1,
		PXV_AppSettingsOpt_Common,
		PXV_AppSettingsOpt_Presets,
		PXV_AppSettingsOpt_TrustedList,
		PXV_AppSettingsOpt_Prompts,
		PXV_AppSettingsOpt_UILang,
		PXV_AppSettingsOpt_History,
		PXV_AppSettingsOpt_MergeHistory,
		PXV_AppSettingsOpt_Stamps,
		PXV_AppSettingsOpt_DSATemplates,
		PXV_AppSettingsOpt_PluginsData,
		_PXV_AppSettingsOpt_Count_
	}

	/// <summary>
	/// The low four bits (TypeMask 15) hold the app kind 0–3, and the other flags are bits above
	/// them: a portable SDK is 32 | 2 = 34, and 34 &amp; 15 = 2. Editor is 0, so it sets no kind
	/// bits.
	/// </summary>
	public enum PXV_AppTypeFlags : int {
		PXV_AppType_Editor,
		PXV_AppType_BrowserPlugin,
		PXV_AppType_SDK,
		PXV_AppType_Tools,
		PXV_AppType_TypeMask = 15,
		PXV_AppType_Installed = 16,
		PXV_AppType_Portable = 32,
		PXV_AppType_IEPlugin = 128
	}
	#endregion
}
