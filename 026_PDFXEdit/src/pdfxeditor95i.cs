/*
 * Declares managed views of native COM interfaces and integer enumerations: a tree item that can
 * be navigated, edited, selected and moved, two callback interfaces, two string collections, and
 * constant sets for blending, channels, color, clipboard, drawing, rotation and image-format
 * parameters. No interface member has a managed body; each is marked InternalCall, and the
 * runtime's COM interop layer resolves and marshals it. Strings cross as BSTR, interfaces as
 * interface pointers, and the ULONG_T and PARAM_T aliases as uint. The collection interfaces
 * expose a DispId 0 indexer and a DispId -4 enumerator, so C# indexing and foreach map onto the
 * native collections.
 */
namespace PDFXEdit {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// IUnknown-only interface, so calls bind purely by vtable slot. Its single method sits
    /// directly after the IUnknown methods, and inserting a member before it would misroute native
    /// calls.
    /// </summary>
    [ComImport()]
    [Guid("56209213-99A9-4ACE-8BD2-2AB616FB3763")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IUIX_TreeGetSelCallback {
        /// <summary>
        /// Receives the tree, one item and a hidden flag on each call. In COM interop a bool
        /// without MarshalAs crosses as a VARIANT_BOOL.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void TreeGetSel_OnItem([In, MarshalAs(UnmanagedType.Interface)] IUIX_Tree pTree, [In, MarshalAs(UnmanagedType.Interface)] IUIX_TreeItem pItem, [In] bool bHidden);
    }

    /// <summary>
    /// Dual interface, reachable both through its vtable and through IDispatch by DispId. Member
    /// order must stay as declared for vtable callers, and DispIds must stay as declared for
    /// late-bound callers.
    /// </summary>
    [ComImport()]
    [Guid("8B148BBD-F357-4166-A073-16B44503B6AC")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface IUIX_TreeItem : System.Collections.IEnumerable {
        /// <summary>
        /// Default member (DispId 0) for late-bound callers; takes a uint position and returns the
        /// child item at it.
        /// </summary>
        [DispId(0)]
        IUIX_TreeItem this[[In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex] {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(0)]
            [TypeLibFunc(TypeLibFuncFlags.FUiDefault)]
            get;
        }
        
        /// <summary>
        /// DispId -4 is the standard new-enum id. The custom marshaler wraps the native
        /// IEnumVARIANT in a managed IEnumerator, and 'new' hides IEnumerable.GetEnumerator so
        /// foreach on this type uses the converted enumerator.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler" +
            ", CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d5" +
            "0a3a", MarshalCookie="")]
        new System.Collections.IEnumerator GetEnumerator() ;
        
        /// <summary>
        /// Shares the uint ULONG_T type with the indexer's argument, so Count and indexes need no
        /// casts between them.
        /// </summary>
        [ComAliasName("PDFXEdit.ULONG_T")]
        [DispId(1610743810)]
        uint Count {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743810)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }
        
        /// <summary>
        /// Returns a signed int while Count and the indexer use uint, so an explicit conversion is
        /// needed before feeding the result back to the indexer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743811)]
        int GetChildIndex([In, MarshalAs(UnmanagedType.Interface)] IUIX_TreeItem pItem);
        
        [DispId(1610743812)]
        bool IsDeleted {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743812)]
            get;
        }
        
        /// <summary>
        /// Getter and setter share one DispId because they form one property. InsertChild and
        /// FindChild take a value of the same PARAM_T alias.
        /// </summary>
        [DispId(1610743813)]
        [ComAliasName("PDFXEdit.PARAM_T")]
        uint Param {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743813)]
            [return: ComAliasName("PDFXEdit.PARAM_T")]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743813)]
            [param: In()]
            [param: ComAliasName("PDFXEdit.PARAM_T")]
            set;
        }
        
        [DispId(1610743815)]
        IUIX_TreeItem Parent {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(1610743815)]
            get;
        }
        
        [DispId(1610743816)]
        IUIX_Tree Owner {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(1610743816)]
            get;
        }
        
        /// <summary>
        /// Plain int with no enum attached; the setter is marked In, so the value is only passed to
        /// native code.
        /// </summary>
        [DispId(1610743817)]
        int CheckState {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743817)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743817)]
            [param: In()]
            set;
        }
        
        [DispId(1610743819)]
        bool Expanded {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743819)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743819)]
            [param: In()]
            set;
        }
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743821)]
        void Remove() ;
        
        /// <summary>
        /// nInsertBefore is signed, unlike the uint indexer. The false default for bExpanded is
        /// compiled into every call site that omits it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(1610743822)]
        IUIX_TreeItem InsertChild([In()] int nInsertBefore, [In(), ComAliasName("PDFXEdit.PARAM_T")] uint nItemParam, [In()] bool bExpanded = false) ;
        
        /// <summary>
        /// The (first index, count) pair used here is the same signed-int shape taken by
        /// SelectChildren, UpdateChildren and MoveChildrenTo.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743823)]
        void RemoveChildren([In()] int nFirstIndex, [In()] int nCount) ;
        
        /// <summary>
        /// bRecursive defaults to true here. Update, UpdateChildren and Expand default their
        /// recursive flags to false, so leaving the argument out passes different values across
        /// these methods.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(1610743824)]
        IUIX_TreeItem FindChild([In(), ComAliasName("PDFXEdit.PARAM_T")] uint nItemParam, [In()] bool bRecursive = true) ;
        
        [DispId(1610743825)]
        bool IsSelected {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743825)]
            get;
        }
        
        /// <summary>
        /// Both flags default to true, so a bare Select() passes true for bSelect and for
        /// bExclusive.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743826)]
        void Select([In()] bool bSelect = true, [In()] bool bExclusive = true) ;
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743827)]
        void SelectChildren([In()] int nFirstIndex, [In()] int nCount, [In()] bool bSelect = true, [In()] bool bExclusive = true) ;
        
        /// <summary>
        /// tagRECT comes back by value through the vtable. Rect and TextRect have no setter.
        /// </summary>
        [DispId(1610743828)]
        tagRECT Rect {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743828)]
            get;
        }
        
        [DispId(1610743829)]
        tagRECT TextRect {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743829)]
            get;
        }
        
        [DispId(1610743830)]
        int VisibilityState {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743830)]
            get;
        }
        
        /// <summary>
        /// Both flags default to false, so MakeVisible() passes false twice.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743831)]
        void MakeVisible([In()] bool bAllowPartialVisible = false, [In()] bool bAllowSmoothScroll = false) ;
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743832)]
        void Update([In()] bool bRecursive = false) ;
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743833)]
        void UpdateChildren([In()] int nFirstIndex, [In()] int nCount, [In()] bool bRecursive = false) ;
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743834)]
        void Redraw() ;
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743835)]
        void MoveTo([In(), MarshalAs(UnmanagedType.Interface)] IUIX_TreeItem pNewParent, [In()] int nInsertIndex) ;
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743836)]
        void MoveChildrenTo([In()] int nFirstIndex, [In()] int nCount, [In(), MarshalAs(UnmanagedType.Interface)] IUIX_TreeItem pNewParent, [In()] int nNewFirstIndex) ;
        
        /// <summary>
        /// nSetFlags is an untyped uint mask. pImage is marshaled as a raw IUnknown, so any COM
        /// object reference can be passed. bUpdate defaults to true.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743837)]
        void SetData([In(), ComAliasName("PDFXEdit.ULONG_T")] uint nSetFlags, [In(), MarshalAs(UnmanagedType.BStr)] string sText, [In(), MarshalAs(UnmanagedType.IUnknown)] object pImage, [In()] bool bUpdate = true) ;
        
        /// <summary>
        /// Returns the text as a BSTR converted to string and the image as an IUnknown through out
        /// parameters. Optional and IUnknownConstant mark pImage as optional with a null IUnknown
        /// default for late-bound callers.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743838)]
        void GetData([MarshalAs(UnmanagedType.BStr)] out string sText, [MarshalAs(UnmanagedType.IUnknown)] [Optional()] [IUnknownConstant()] out object pImage) ;
        
        /// <summary>
        /// bUpdate defaults to true, matching SetData.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743839)]
        void RevokeData([In()] bool bUpdate = true) ;
        
        /// <summary>
        /// bExpand has no default and must always be given; bRecursive defaults to false.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743840)]
        void Expand([In()] bool bExpand, [In()] bool bRecursive = false) ;
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743841)]
        void RedrawAllChildren([In()] bool bRecursive = true) ;
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743842)]
        void StartEditText() ;
    }

    /// <summary>
    /// Non-extensible and IUnknown-only, so the vtable layout is fixed by the single method below.
    /// </summary>
    [ComImport()]
    [Guid("E7F8074E-DF5C-4FB3-AA0B-E3EF63B926D8")]
    [TypeLibType(TypeLibTypeFlags.FNonExtensible)]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IUIX_ValidatePropSheetsCallback {
        /// <summary>
        /// The bool result crosses as a VARIANT_BOOL. The arguments are the sheet host and the page
        /// passed as the one to deactivate.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool OnValidateProps([In(), MarshalAs(UnmanagedType.Interface)] IUIX_PropSheets pHost, [In(), MarshalAs(UnmanagedType.Interface)] IUIX_PropSheetPage pPageToDeactivate) ;
    }

    /// <summary>
    /// Uses the same indexer, enumerator and Count pattern as IUIX_TreeItem, but its indexer has
    /// only a getter.
    /// </summary>
    [ComImport()]
    [Guid("BCBDCD6D-0C0A-4040-A69C-2008C35B7525")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface IUniqueStrings : System.Collections.IEnumerable {
        [DispId(0)]
        string this[[In(), ComAliasName("PDFXEdit.ULONG_T")] uint nIndex] {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(0)]
            [TypeLibFunc(TypeLibFuncFlags.FUiDefault)]
            get;
        }
        
        /// <summary>
        /// Same custom-marshaled enumerator as IUIX_TreeItem; 'new' makes foreach on this type use
        /// it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler" +
            ", CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d5" +
            "0a3a", MarshalCookie="")]
        [DispId(-4)]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        new System.Collections.IEnumerator GetEnumerator() ;
        
        [ComAliasName("PDFXEdit.ULONG_T")]
        [DispId(1610743810)]
        uint Count {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743810)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743811)]
        void Clear() ;
        
        /// <summary>
        /// nCount defaults to 1, so Remove(i) passes a count of one.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743812)]
        void Remove([In(), ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In(), ComAliasName("PDFXEdit.ULONG_T")] uint nCount = ((uint)(1))) ;
        
        /// <summary>
        /// Takes no position argument, unlike IWords.Insert, so the caller cannot choose where the
        /// string goes.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743813)]
        void Insert([In(), MarshalAs(UnmanagedType.BStr)] string sItem) ;
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743814)]
        int Find([In(), MarshalAs(UnmanagedType.BStr)] string sItem) ;
        
        /// <summary>
        /// Defaults are 0 for the start and 4294967295 (uint.MaxValue) for the count.
        /// InsertFrom(src) therefore passes 0 and uint.MaxValue.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743815)]
        void InsertFrom([In(), MarshalAs(UnmanagedType.Interface)] IUniqueStrings pSrc, [In(), ComAliasName("PDFXEdit.ULONG_T")] uint nStartSrcIndex = ((uint)(0)), [In(), ComAliasName("PDFXEdit.ULONG_T")] uint nSrcItemsCount = ((uint)(4294967295))) ;
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743816)]
        void CopyFrom([In(), MarshalAs(UnmanagedType.Interface)] IUniqueStrings pSrc) ;
    }

    /// <summary>
    /// Same collection pattern as IUniqueStrings, except that the indexer is writable and Insert
    /// and InsertFrom take a destination index.
    /// </summary>
    [ComImport()]
    [Guid("05917844-D520-4B9C-9557-0A9219652549")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface IWords : System.Collections.IEnumerable {
        [DispId(0)]
        string this[[In(), ComAliasName("PDFXEdit.ULONG_T")] uint nIndex] {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(0)]
            [TypeLibFunc(TypeLibFuncFlags.FUiDefault)]
            get;
            // The setter shares DispId 0 with the getter and sends the new value as a BSTR.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            [TypeLibFunc(TypeLibFuncFlags.FUiDefault)]
            set;
        }
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler" +
            ", CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d5" +
            "0a3a", MarshalCookie="")]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        new System.Collections.IEnumerator GetEnumerator() ;
        
        [ComAliasName("PDFXEdit.ULONG_T")]
        [DispId(1610743811)]
        uint Count {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743811)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743812)]
        void Clear() ;
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743813)]
        void Remove([In(), ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In(), ComAliasName("PDFXEdit.ULONG_T")] uint nCount = ((uint)(1))) ;
        
        /// <summary>
        /// nIndex defaults to uint.MaxValue (4294967295), the same default InsertFrom uses for its
        /// count and destination.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743814)]
        void Insert([In(), MarshalAs(UnmanagedType.BStr)] string sItem, [In(), ComAliasName("PDFXEdit.ULONG_T")] uint nIndex = ((uint)(4294967295))) ;
        
        /// <summary>
        /// Calling with only pSrc passes 0, uint.MaxValue and uint.MaxValue for the three omitted
        /// arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743815)]
        void InsertFrom([In(), MarshalAs(UnmanagedType.Interface)] IWords pSrc, [In(), ComAliasName("PDFXEdit.ULONG_T")] uint nStartSrcIndex = ((uint)(0)), [In(), ComAliasName("PDFXEdit.ULONG_T")] uint nSrcItemsCount = ((uint)(4294967295)), [In(), ComAliasName("PDFXEdit.ULONG_T")] uint nDstIndex = ((uint)(4294967295))) ;
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743816)]
        void CopyFrom([In(), MarshalAs(UnmanagedType.Interface)] IWords pSrc) ;
    }

    /// <summary>
    /// Members run consecutively from 0 to 10. Enum values cross interop as their integers, so
    /// renumbering changes what is sent.
    /// </summary>
    public enum IXC_BlendMode {
        
        Blend_Normal = 0,
        
        Blend_Multiply = 1,
        
        Blend_Screen = 2,
        
        Blend_Darken = 3,
        
        Blend_ColorDodge = 4,
        
        Blend_ColorBurn = 5,
        
        Blend_Exclusion = 6,
        
        Blend_Overlay = 7,
        
        Blend_HardLight = 8,
        
        Blend_SoftLight = 9,
        
        Blend_XOR = 10,
    }

    /// <summary>
    /// Numbering starts at 1, so default(IXC_CallbackStage), which is 0, matches no member.
    /// </summary>
    public enum IXC_CallbackStage {
        
        CallbackStage_Start = 1,
        
        CallbackStage_Processing = 2,
        
        CallbackStage_Finish = 3,
    }

    /// <summary>
    /// B, G, R and A take 0 through 3 in that order.
    /// </summary>
    public enum IXC_Channel {
        
        Channel_B = 0,
        
        Channel_G = 1,
        
        Channel_R = 2,
        
        Channel_A = 3,
        
        /// <summary>
        /// Channel_Gray repeats Channel_B's value 0. A switch cannot list both as separate cases,
        /// and Enum.ToString on 0 may return either name.
        /// </summary>
        Channel_Gray = 0,
    }

    /// <summary>
    /// Values are not all distinct bits: 1, 2, 2, 3 and 4.
    /// </summary>
    public enum IXC_ColorFlags {
        
        Color_Index = 1,
        
        Color_Nearest = 2,
        
        /// <summary>
        /// Same value as Color_Nearest, so the two names cannot be told apart at run time.
        /// </summary>
        Color_Grayscale = 2,
        
        /// <summary>
        /// 3 equals Color_Index | Color_Nearest (1 | 2).
        /// </summary>
        Color_AddColor = 3,
        
        Color_UseAlpha = 4,
    }

    public enum IXC_ColorReductionMethod {
        
        Reduce_FixedPalette = 0,
        
        Reduce_Adaptive = 1,
    }

    /// <summary>
    /// The values are distinct bits and can be OR-combined. Without FlagsAttribute, ToString on a
    /// combination prints the number. For example, Bitmap | PNG gives 9.
    /// </summary>
    public enum IXC_CopyClipboard {
        
        CopyClipboard_Bitmap = 1,
        
        CopyClipboard_DIB = 2,
        
        CopyClipboard_Palette = 4,
        
        CopyClipboard_PNG = 8,
        
        /// <summary>
        /// 4096 is 1 &lt;&lt; 12, well clear of the format bits 1 to 8, so it can be OR-ed with any
        /// of them.
        /// </summary>
        CopyClipboard_EmptyClipboard = 4096,
    }

    public enum IXC_CorrectSaveParamsFlags {
        
        ISPF_UPDATE_DEF_VALS = 1,
    }

    /// <summary>
    /// Starts at 1; 0 is not a named member.
    /// </summary>
    public enum IXC_CreationDisposition {
        
        CreationDisposition_Skip = 1,
        
        CreationDisposition_Overwrite = 2,
    }

    public enum IXC_DitherMethod {
        
        Dither_None = 0,
        
        Dither_Floyd_Steinberg = 1,
    }

    /// <summary>
    /// Distinct bits, so the values combine by OR. For example, FillBackGround | No_R_Channel = 1 |
    /// 1024 = 1025. Because there is no FlagsAttribute, such a combination prints as a number.
    /// </summary>
    public enum IXC_DrawFlags {
        
        DrawFlags_FillBackGround = 1,
        
        DrawFlags_UseTransparentColor = 2,
        
        DrawFlags_IgnorePageAlpha = 16,
        
        DrawFlags_No_B_Channel = 256,
        
        DrawFlags_No_G_Channel = 512,
        
        DrawFlags_No_R_Channel = 1024,
        
        DrawFlags_IgnoreAlphaChannel = 2048,
    }

    /// <summary>
    /// Only three distinct values exist (0, 1, 2). The clockwise names alias the counter-clockwise
    /// ones.
    /// </summary>
    public enum IXC_FastRotate {
        
        Rotate_90CCW = 0,
        
        Rotate_180 = 1,
        
        Rotate_270CCW = 2,
        
        /// <summary>
        /// Same value as Rotate_270CCW (2).
        /// </summary>
        Rotate_90CW = 2,
        
        /// <summary>
        /// Same value as Rotate_90CCW (0), so a switch over this enum can hold only one of the two
        /// names.
        /// </summary>
        Rotate_270CW = 0,
    }

    public enum IXC_FilterFlags {
        
        Filter_ProcessAlpha = 4,
    }

    /// <summary>
    /// Each value is a single bit: 1 &lt;&lt; 4, 1 &lt;&lt; 5, 1 &lt;&lt; 8 and 1 &lt;&lt; 20
    /// through 1 &lt;&lt; 23. For example, FMTF_CAN_Decode | FMTF_Multipage = 16 + 8388608 =
    /// 8388624.
    /// </summary>
    public enum IXC_FormatFlags {
        
        FMTF_CAN_Decode = 16,
        
        FMTF_CAN_Encode = 32,
        
        FMTF_Vector = 256,
        
        FMTF_Multipage = 8388608,
        
        FMTF_InsertPages = 4194304,
        
        FMTF_MovePages = 2097152,
        
        FMTF_DeletePages = 1048576,
    }

    /// <summary>
    /// The ids are opaque 32-bit integers. FP_ID_TITLE through FP_ID_URL reuse the values of
    /// FP_ID_TEXT00 through FP_ID_TEXT0B in order, and FP_ID_TEXT reuses FP_ID_TEXT_FF.
    /// </summary>
    public enum IXC_FormatParametersIDS {
        
        FP_ID_FORMAT = 1179472928,
        
        FP_ID_ITYPE = 1230264656,
        
        FP_ID_IMG_SUBTYPE = 1398036816,
        
        FP_ID_COMP_TYPE = 1129270608,
        
        FP_ID_COMP_LEVEL = 1129071958,
        
        FP_ID_JPEG_QUALITY = 1246841940,
        
        FP_ID_LOSSLESS = 1280527443,
        
        FP_ID_DITHER = 1145656392,
        
        FP_ID_GRAY = 1196573017,
        
        FP_ID_INTERLACE = 1229869644,
        
        /// <summary>
        /// FP_ID_XDPI and FP_ID_YDPI differ by exactly 1.
        /// </summary>
        FP_ID_XDPI = 1146112344,
        
        FP_ID_YDPI = 1146112345,
        
        FP_ID_PAGE_DELAY = 1145392193,
        
        FP_ID_ALPHA = 1095517761,
        
        FP_ID_GAMMA = 1195461965,
        
        FP_ID_EXIF = 1163413830,
        
        FP_ID_XMP = 1481461792,
        
        FP_ID_TEXT00 = 1415065648,
        
        FP_ID_TEXT01 = 1415065649,
        
        FP_ID_TEXT02 = 1415065650,
        
        FP_ID_TEXT03 = 1415065651,
        
        FP_ID_TEXT04 = 1415065652,
        
        FP_ID_TEXT05 = 1415065653,
        
        FP_ID_TEXT06 = 1415065654,
        
        FP_ID_TEXT07 = 1415065655,
        
        FP_ID_TEXT08 = 1415065656,
        
        FP_ID_TEXT09 = 1415065657,
        
        FP_ID_TEXT0A = 1415065665,
        
        FP_ID_TEXT0B = 1415065666,
        
        FP_ID_TEXT_FF = 1415071302,
        
        /// <summary>
        /// Alias of FP_ID_TEXT00. Looking up a name by value may return either one, so compare
        /// values, not names.
        /// </summary>
        FP_ID_TITLE = 1415065648,
        
        FP_ID_AUTHOR = 1415065649,
        
        FP_ID_DESCRIPTION = 1415065650,
        
        FP_ID_COPYRIGHT = 1415065651,
        
        FP_ID_CREATION_TIME = 1415065652,
        
        FP_ID_SOFTWARE = 1415065653,
        
        FP_ID_DISCLAIMER = 1415065654,
        
        FP_ID_WARNING = 1415065655,
        
        FP_ID_SOURCE = 1415065656,
        
        FP_ID_COMMENT = 1415065657,
        
        FP_ID_ANNOTATION = 1415065665,
        
        FP_ID_URL = 1415065666,
        
        /// <summary>
        /// Alias of FP_ID_TEXT_FF (1415071302).
        /// </summary>
        FP_ID_TEXT = 1415071302,
        
        FP_ID_BPP = 1112559648,
        
        FP_ID_BPC = 1112556320,
        
        FP_ID_CHANNELS = 1128808782,
        
        FP_ID_ISTHUMBNAIL = 1414026573,
        
        FP_ID_ACCESS = 1094927136,
        
        FP_ID_FILTER = 1179208788,
        
        FP_ID_JP2K_CODESTRMTYPE = 1244812116,
        
        FP_ID_COLORSPACE = 1129075283,
        
        FP_ID_ALPHA_TYPE = 1096046928,
        
        FP_ID_ALPHA_JPEG_QUALITY = 1095389526,
        
        FP_ID_YSUBSAMPLING = 1498633538,
    }

    /// <summary>
    /// Only 0 and 1 are defined, and 0 is also the enum's default value.
    /// </summary>
    public enum IXC_FreeRotate {
        
        FreeRotate_Fast = 0,
        
        FreeRotate_Antialiasing = 1,
    }
}
