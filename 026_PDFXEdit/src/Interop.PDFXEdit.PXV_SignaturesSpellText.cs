/*
 * Declares COM interfaces that the runtime binds to native objects, so each member call is
 * forwarded through the COM object's vtable instead of running managed code. Several have one
 * On-prefixed method and are shaped as callbacks a managed class can implement; the rest expose
 * signature providers, a signatures view, sound playback, spell checking, an in-place text editor
 * and a multi-page text selection. For IUnknown-based and dual interfaces the order of declared
 * members is the binary contract, so inserting, removing or reordering a member shifts every later
 * slot. Suppressing CS1591 keeps missing XML-doc warnings for these declarations out of the build.
 */
#pragma warning disable CS1591

namespace PDFXEdit
{
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System;

    /// <summary>
    /// Single-method IUnknown interface; a managed class implementing it can be passed to native
    /// code, which then calls OnShowProps with a main view and a show/hide flag.
    /// </summary>
    [ComImport]
    [Guid("E697B3C4-06A0-4CFD-BA0C-66B40B7A6F5F")]
    [TypeLibType(TypeLibTypeFlags.FNonExtensible)]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IPXV_ShowPropsCallback
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnShowProps([MarshalAs(UnmanagedType.Interface), In] IPXV_MainView pMainView, [In] bool bShow);
    }

    /// <summary>
    /// Descriptive read-only properties come first, then two methods: CreateParams returns an ICab,
    /// and CreateNew takes an ICab together with a parent window handle and a target document, so a
    /// caller can pass the container from CreateParams to CreateNew. The shown code does not
    /// enforce that order.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FNonExtensible), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("3EFC0206-21BB-442A-AA81-9DD63C2938FE")]
    public interface IPXV_SignatureProvider
    {
        [DispId(0x60020000), ComAliasName("PDFXEdit.ULONG_T")]
        uint ID { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        [DispId(0x60020001)]
        string Name { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [ComAliasName("PDFXEdit.ULONG_T"), DispId(0x60020002)]
        uint Flags { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        [DispId(0x60020003)]
        string Description { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x60020004)]
        IUIX_Icon Icon { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ICab CreateParams();
        /// <summary>
        /// The parent window handle crosses as a uint tagged HANDLE_T, and the ULONG_T result is
        /// likewise an unsigned 32-bit value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        uint CreateNew([In, ComAliasName("PDFXEdit.HANDLE_T")] uint nWndParent, [In, MarshalAs(UnmanagedType.Interface)] ICab pParams, [MarshalAs(UnmanagedType.Interface), In] IPXC_Document pStorage);
    }

    /// <summary>
    /// No InterfaceType attribute is given, so the runtime default of a dual interface applies.
    /// .NET does not carry inherited COM members into a derived vtable, so the members of the base
    /// chain are declared again here, in slot order, ahead of the view's own member. The DispId
    /// prefixes 0x6001, 0x6002 and 0x6003 mark those successive levels.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), Guid("55767E02-2E2D-47FB-A666-BB6B3498521D")]
    public interface IPXV_SignaturesView : IPXV_View
    {
        [DispId(0x60010000)]
        IUIX_Obj Obj { [DispId(0x60010000), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60010001)]
        void OnPreEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60010002)]
        void OnEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60010003)]
        void OnPostEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [MarshalAs(UnmanagedType.Interface), In] IUIX_Event pEvent);
        [DispId(0x60020000)]
        int ID { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020000)] get; }
        [DispId(0x60020001)]
        IPXV_View Parent { [DispId(0x60020001), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x60020002)]
        IPXV_View Focus { [DispId(0x60020002), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x60020003)]
        IPXV_ViewPanesCollection Panes { [DispId(0x60020003), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// DocView is the only member at the 0x6003 level, which makes it the one member this
        /// interface adds over IPXV_View.
        /// </summary>
        [DispId(0x60030000)]
        IPXV_DocumentView DocView { [DispId(0x60030000), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    /// <summary>
    /// Each method takes nUserID first. StopAllSounds takes nothing else, while the play, stop,
    /// pause and resume calls also take the IPXC_Sound they act on.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FNonExtensible), Guid("6FD43773-8B86-4D79-BCDC-FA0F32F4F26E"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IPXV_SoundManager
    {
        /// <summary>
        /// nVolume is a double, and the three behaviour flags are separate bool arguments, which
        /// COM interop marshals as VARIANT_BOOL by default.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SoundPlay([ComAliasName("PDFXEdit.PARAM_T"), In] uint nUserID, [In, MarshalAs(UnmanagedType.Interface)] IPXC_Sound pSound, [In] double nVolume, [In] bool bMix, [In] bool bRepeat, [In] bool bSync);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void StopSound([In, ComAliasName("PDFXEdit.PARAM_T")] uint nUserID, [MarshalAs(UnmanagedType.Interface), In] IPXC_Sound pSound);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void PauseSound([ComAliasName("PDFXEdit.PARAM_T"), In] uint nUserID, [In, MarshalAs(UnmanagedType.Interface)] IPXC_Sound pSound);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ResumeSound([ComAliasName("PDFXEdit.PARAM_T"), In] uint nUserID, [In, MarshalAs(UnmanagedType.Interface)] IPXC_Sound pSound);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void StopAllSounds([ComAliasName("PDFXEdit.PARAM_T"), In] uint nUserID);
    }

    /// <summary>
    /// Words cross as BSTR in CheckWord, GetSuggestions and AddNewWord, but as a plain LPWStr with
    /// an explicit nWordLen in GetLang and GetHyphens. A BSTR carries its own length and a
    /// wide-char pointer does not, so nWordLen tells the callee how many characters to read.
    /// </summary>
    [ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("E8E82DD1-B650-4AE7-A008-73151EACB44C")]
    public interface IPXV_SpellChecker : ISpellCheckCallbacks
    {
        [DispId(0x60020000)]
        int Capabilities { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }

        /// <summary>
        /// bAsyncCheck defaults to false. C# fills optional values in at each call site, so
        /// changing a default here only reaches callers when they are recompiled.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int CheckWord([ComAliasName("PDFXEdit.ULONG_T"), In] uint nLangID, [In, MarshalAs(UnmanagedType.BStr)] string sWord, [In] bool bAsyncCheck = false);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IWords GetSuggestions([ComAliasName("PDFXEdit.ULONG_T"), In] uint nLangID, [MarshalAs(UnmanagedType.BStr), In] string sWord);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AddNewWord([In, MarshalAs(UnmanagedType.BStr)] string sWord, [In] bool bIgnore = false);
        /// <summary>
        /// When nDesiredLangID is omitted, 0 is passed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        uint GetLang([In, MarshalAs(UnmanagedType.LPWStr)] string sWord, [In] int nWordLen, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nDesiredLangID = 0);
        /// <summary>
        /// The method returns void, so any output has to come back through the IBitSet object the
        /// caller passes in.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetHyphens([In, MarshalAs(UnmanagedType.LPWStr)] string sWord, [In] int nWordLen, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nLangID, [In, MarshalAs(UnmanagedType.Interface)] IBitSet pPositions);
        /// <summary>
        /// The owner window is passed as a uint tagged HANDLE_T, as in the signature provider's
        /// CreateNew.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ShowPrefs([ComAliasName("PDFXEdit.HANDLE_T"), In] uint hWndParent);
    }

    /// <summary>
    /// State getters (view, page and text-block indexes, annotation, flags, edit control) are
    /// followed by commands. Because the interface is IUnknown-based, its DispId values are not
    /// used to dispatch calls and only the slot order matters.
    /// </summary>
    [ComImport, Guid("191E504F-B880-41BE-8F4E-C6B9A3C8B1A3"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IPXV_TextEditor
    {
        [DispId(0x60020000)]
        IPXV_PagesView View { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x60020001)]
        int PageIndex { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0x60020002)]
        int TextBlockIndex { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0x60020003)]
        int TextBlockGroupID { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0x60020004)]
        IPXC_Annotation Annot { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x60020005)]
        bool NewAnnot { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0x60020006)]
        bool Modified { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0x60020007)]
        IUIX_Edit EditCtl { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// Like Stop and Refresh, the single flag is optional and defaults to false when omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void EnsureVisible([In] bool bSel = false);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Stop([In] bool bCancel = false);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Refresh([In] bool bKeepSel = false);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ShowDDList([In] bool bShow);
        [DispId(0x6002000C)]
        bool IsDDListVisible { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// The width and height flags are independent, so a caller can enable fitting along one
        /// axis only, for example true and false.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void EnableAutoFitByTextSize([In] bool bFitByTxWidth, [In] bool bFitByTxHeight);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void FitByTextSize([In] bool bFitByTxWidth, [In] bool bFitByTxHeight);
    }

    /// <summary>
    /// Dual interface that repeats the IPXV_DocSelection members, marked new and in the base's
    /// order, and then adds a page-oriented collection: an indexer and Count, GetSel and RemoveSel
    /// keyed by page index, and CopyAsRich. Deriving from IEnumerable with the enumerator below
    /// lets foreach be used on a selection.
    /// </summary>
    [ComImport, Guid("D934750D-E5CF-49BD-B949-525E56FA1A69"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface IPXV_TextSelection : IPXV_DocSelection, IEnumerable
    {
        /// <summary>
        /// The new modifier hides the inherited declarations, so these copies become the first
        /// vtable entries of this interface and line up with the base's slots. Dropping one would
        /// shift every later call onto the wrong slot.
        /// </summary>
        [DispId(0x60010000)]
        new int ID { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60010000)] get; }
        [DispId(0x60010001)]
        new int ClusterID { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60010001)] get; }
        [ComAliasName("PDFXEdit.ULONG_T"), DispId(0x60010002)]
        new uint Flags { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60010002)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        [DispId(0x60010003)]
        new bool IsEmpty { [DispId(0x60010003), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0x60010004)]
        new bool IsVisible { [DispId(0x60010004), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }

        [DispId(0x60010005), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        new void Clear();
        /// <summary>
        /// The four capability getters sit between Clear and Copy, keeping the base's slot sequence
        /// intact.
        /// </summary>
        [DispId(0x60010006)]
        bool CanCopy { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60010006)] get; }
        [DispId(0x60010007)]
        bool CanPaste { [DispId(0x60010007), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0x60010008)]
        bool CanCut { [DispId(0x60010008), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0x60010009)]
        bool CanDelete { [DispId(0x60010009), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6001000A)]
        new void Copy();
        [DispId(0x6001000B), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        new void Paste();
        [DispId(0x6001000C), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        new void Cut();
        [DispId(0x6001000D), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        new void Delete();
        [DispId(0x6001000E), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        new void Show([In] bool bShow, [In] bool bAnimated = false);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6001000F)]
        new void EnsureVisible([In] bool bAllowSmoothScroll = false);
        [DispId(0x60010010), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        new void Highlight();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60010011)]
        new void StopHighlighting();
        [DispId(0x60010012), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        new void Redraw();
        [DispId(0x60010013), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        new void OnActivate();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60010014)]
        new void OnDeactivate();
        [DispId(0x60010015), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        new void OnAdd([MarshalAs(UnmanagedType.Interface)] IPXV_Document pNewOwner);
        [DispId(0x60010016), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        new void OnRemove([MarshalAs(UnmanagedType.Interface)] IPXV_Document pOldOwner);
        /// <summary>
        /// DispId -4 is the standard DISPID_NEWENUM. The custom marshaler wraps the returned COM
        /// enumerator as a .NET IEnumerator, which is what lets foreach walk this object.
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FRestricted), DispId(-4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
        /// <summary>
        /// DispId 0 with FDefaultBind makes this the default member, so the indexer maps to the COM
        /// default value property. nIndex is unsigned, so a negative position cannot be passed.
        /// </summary>
        [DispId(0)]
        IPXV_PageTextSelection this[[ComAliasName("PDFXEdit.ULONG_T"), In] uint nIndex] { [DispId(0), TypeLibFunc(TypeLibFuncFlags.FDefaultBind), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Count is a uint as well, so a loop over the indexer should use a uint counter running
        /// from 0 to Count minus 1.
        /// </summary>
        [DispId(0x60020002), ComAliasName("PDFXEdit.ULONG_T")]
        uint Count { [DispId(0x60020002), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }

        /// <summary>
        /// Both GetSel and RemoveSel address a selection by page index. bAddIfNotExists defaults to
        /// false when omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020003)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_PageTextSelection GetSel([ComAliasName("PDFXEdit.ULONG_T")] uint nPageIndex, [In] bool bAddIfNotExists = false);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020004)]
        void RemoveSel([ComAliasName("PDFXEdit.ULONG_T")] uint nPageIndex);
        [DispId(0x60020005), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void CopyAsRich();
    }

    /// <summary>
    /// The callback passes no arguments, so an implementation has to hold whatever data it needs in
    /// its own fields before it is handed over.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FNonExtensible), Guid("A596F9E0-844F-41F9-88C6-66B506963A60"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IPXV_ThreadSafeCallback
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnThreadSafeCall();
    }

    /// <summary>
    /// One handler receives every tick together with its timer id, so a single object can serve
    /// several timers by branching on nTimerID.
    /// </summary>
    [ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeLibType(TypeLibTypeFlags.FNonExtensible), Guid("2B2F02BD-1509-445B-A8E6-5EBD3579E06E")]
    public interface IPXV_TimerHandler
    {
        /// <summary>
        /// nTimerID is tagged LONG_PTR but declared as a 32-bit int. The PXV_Inst argument
        /// identifies the instance that raised the tick.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnTimer([In, MarshalAs(UnmanagedType.Interface)] PXV_Inst pInst, [In, ComAliasName("PDFXEdit.LONG_PTR")] int nTimerID);
    }
}
