/*
 * Wraps one native COM object so that .NET code can call it. Creating the class makes the runtime
 * activate the COM class named by its Guid. Every member is an extern stub that the runtime
 * forwards to that object, marshaling arguments in and results out. No state is kept on the
 * managed side: documents, plugins, timers, handlers, converters and localized strings all live in
 * the native instance, and each call reaches it directly. Strings cross as BSTR unless marked
 * LPWStr, interface arguments cross as COM interface pointers, and omitted optional arguments take
 * the defaults written in the attributes.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    /// <summary>
    /// ComImport with ClassInterface value 0 (ClassInterfaceType.None) means the runtime generates
    /// no class interface of its own. Callers therefore reach the object through IPXV_Inst, through
    /// PXV_Inst or through these virtual externs. TypeLibType value 2 is
    /// TypeLibTypeFlags.FCanCreate, which marks the class as creatable. Each DispId identifies its
    /// member for late-bound IDispatch callers, so changing one breaks callers that bind by
    /// dispatch ID.
    /// </summary>
    [ComImport, ClassInterface((short)0), Guid("973BF60B-4CC6-4BE0-B408-3D80E07FC2E6"), TypeLibType((short)2)]
    public class PXV_InstClass : IPXV_Inst, PXV_Inst
    {
        /// <summary>
        /// When sInitial is omitted, the DefaultParameterValue attribute sends an empty BSTR. The
        /// returned IString is a runtime-wrapped COM pointer, so its lifetime follows COM reference
        /// counting, not any field of this class.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020001)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IString CreateString([In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string sInitial);
        /// <summary>
        /// Every parameter is optional. The IUnknown-typed ones carry IUnknownConstant, so an
        /// omitted argument goes across as a null IUnknown rather than as an empty object. The user
        /// settings, history and history thumbnail sources here have the same object-as-IUnknown
        /// shape as the destinations that SaveUserSettings and SaveHistory take and the source that
        /// LoadUserSettings takes. nFlags becomes 0 when omitted.
        /// </summary>
        [DispId(0x60020002), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Init([In, Optional, MarshalAs(UnmanagedType.IUnknown), IUnknownConstant] object pCtx, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string pLicKey, [In, Optional, MarshalAs(UnmanagedType.IUnknown), IUnknownConstant] object pUserSettingsSrc, [In, Optional, MarshalAs(UnmanagedType.IUnknown), IUnknownConstant] object pHistorySrc, [In, Optional, MarshalAs(UnmanagedType.IUnknown), IUnknownConstant] object pHistoryThumbsSrc, [In, Optional, DefaultParameterValue(0)] int nFlags, [In, Optional, MarshalAs(UnmanagedType.IUnknown), IUnknownConstant] object pReserved);
        /// <summary>
        /// The destination is typed object and marshaled as IUnknown. Any COM-visible object can be
        /// passed, and no narrower interface is checked on the managed side before the call. nFlags
        /// is a C# default, so the 0 is compiled into each caller.
        /// </summary>
        [DispId(0x60020003), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SaveUserSettings([In, MarshalAs(UnmanagedType.IUnknown)] object pUserSettingsDest, [In] int nFlags = 0);
        /// <summary>
        /// nFlags uses a C# default of 0. Like every member here, the call goes straight to the
        /// native object with no managed bookkeeping before or after it.
        /// </summary>
        [DispId(0x60020004), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown([In] int nFlags = 0);
        /// <summary>
        /// hWndParent travels as a plain uint handle value. stPos is passed by reference. pMainFrm
        /// is an out parameter with Optional and a null default, but C# callers must still supply
        /// an out variable, because the language does not let ref or out arguments be omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020005)]
        public virtual extern void CreateNewMainFrm([In, ComAliasName("PDFXEdit.HANDLE_T")] uint hWndParent, [In] ref tagRECT stPos, [In, Optional, DefaultParameterValue(0)] int nCreateFlags, [Optional, MarshalAs(UnmanagedType.Interface), DefaultParameterValue(null)] out IPXV_MainFrame pMainFrm);
        /// <summary>
        /// SpecialName with a get_ prefix makes this the getter of an indexed Doc property for COM
        /// clients. The index is an unsigned ULONG_T alias, so a negative position cannot be
        /// passed; a value like -1 would first have to be cast to a large uint.
        /// </summary>
        [DispId(0x6002000e), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_Document get_Doc([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);
        /// <summary>
        /// The FindDocBy family returns IPXV_Document for five different kinds of key: a numeric ID
        /// here, a core IPXC_Document, an IAFS_File, an IAFS_Name, and a plain path string. Keep
        /// the numeric ID apart from the positional index taken by get_Doc; both are uint, so the
        /// compiler cannot catch a mix-up.
        /// </summary>
        [DispId(0x6002000f), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_Document FindDocByID([In, ComAliasName("PDFXEdit.ULONG_T")] uint nDocID);
        /// <summary>
        /// The key is the core IPXC_Document. That is the type NewCoreDoc returns and the one
        /// ModifyCoreDoc and ExecuteJSEx accept.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020010)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_Document FindDocByCoreDoc([In, MarshalAs(UnmanagedType.Interface)] IPXC_Document pCoreDoc);
        /// <summary>
        /// The key is an IAFS_File interface rather than a name. This separates it from the two
        /// FindDocBySrcFileName variants that follow.
        /// </summary>
        [DispId(0x60020011), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_Document FindDocBySrcFile([In, MarshalAs(UnmanagedType.Interface)] IAFS_File pSrcFile);
        /// <summary>
        /// IAFS_Name is the type returned by PathToName and ShowSelectFolderDlg. Results from
        /// either can be passed here without conversion.
        /// </summary>
        [DispId(0x60020012), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_Document FindDocBySrcFileName([In, MarshalAs(UnmanagedType.Interface)] IAFS_Name pSrcFileName);
        /// <summary>
        /// The path travels as a BSTR. bDIPath defaults to false, the same flag and the same
        /// default that PathToName takes.
        /// </summary>
        [DispId(0x60020013), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_Document FindDocBySrcFileName2([In, MarshalAs(UnmanagedType.BStr)] string sSrcFileName, [In] bool bDIPath = false);
        /// <summary>
        /// The extension is stored under a BSTR name and passed as raw IUnknown. Any COM-visible
        /// object is accepted, and no interface is checked in managed code.
        /// </summary>
        [DispId(0x60020014), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void RegisterExtension([In, MarshalAs(UnmanagedType.BStr)] string sName, [In, MarshalAs(UnmanagedType.IUnknown)] object pExtension);
        /// <summary>
        /// The result comes back as IUnknown typed object. Callers cast it to the interface they
        /// expect, and the cast fails at run time if the object does not support that interface.
        /// </summary>
        [DispId(0x60020015), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        public virtual extern object GetExtension([In, MarshalAs(UnmanagedType.BStr)] string sName);
        /// <summary>
        /// Takes no arguments and returns nothing. Any pairing with FinishLoadingPlugins is not
        /// enforced by this class, so callers keep that order themselves.
        /// </summary>
        [DispId(0x60020016), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void StartLoadingPlugins();
        /// <summary>
        /// Has no parameters. Nothing on the managed side records whether StartLoadingPlugins came
        /// first.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020017)]
        public virtual extern void FinishLoadingPlugins();
        /// <summary>
        /// The plugin is named by a BSTR file path. AddPlugin instead takes an already created
        /// IPXV_Plugin object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020018)]
        public virtual extern void AddPluginFromFile([In, MarshalAs(UnmanagedType.BStr)] string sFileName);
        /// <summary>
        /// Takes a live IPXV_Plugin interface. The same type is the key for GetPluginSettings.
        /// </summary>
        [DispId(0x60020019), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AddPlugin([In, MarshalAs(UnmanagedType.Interface)] IPXV_Plugin pPlugin);
        /// <summary>
        /// The handler crosses as an IPXV_ActionHandler interface pointer. It can later be reached
        /// again by action type through GetHandlerForAction or by position through
        /// get_ActionHandler.
        /// </summary>
        [DispId(0x6002001a), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void RegisterActionHandler([In, MarshalAs(UnmanagedType.Interface)] IPXV_ActionHandler pHandler);
        /// <summary>
        /// The key is an action type number, not a list position. get_ActionHandler takes a
        /// position with the same uint type, so the two values must not be swapped.
        /// </summary>
        [DispId(0x6002001b), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_ActionHandler GetHandlerForAction([In, ComAliasName("PDFXEdit.ULONG_T")] uint nActionType);
        /// <summary>
        /// Indexed getter exposed as the ActionHandler property to COM clients. Its index is a
        /// position, distinct from the action type used by GetHandlerForAction.
        /// </summary>
        [DispId(0x6002001d), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_ActionHandler get_ActionHandler([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);
        /// <summary>
        /// Registration and UnregisterViewCreator take the same interface type. Pass the same
        /// managed object to both so the native side receives the same COM identity.
        /// </summary>
        [DispId(0x6002001e), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void RegisterViewCreator([In, MarshalAs(UnmanagedType.Interface)] IPXV_ViewCreator pViewCreator);
        /// <summary>
        /// Counterpart of RegisterViewCreator. No managed list exists, so removal depends only on
        /// the pointer passed in.
        /// </summary>
        [DispId(0x6002001f), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnregisterViewCreator([In, MarshalAs(UnmanagedType.Interface)] IPXV_ViewCreator pViewCreator);
        /// <summary>
        /// bUser has no default and must always be given. bCreateIfNotExists becomes false through
        /// the attributes when omitted.
        /// </summary>
        [DispId(0x60020020), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetStdFolder([In] PXV_StdFolderID nFolderID, [In] bool bUser, [In, Optional, DefaultParameterValue(false)] bool bCreateIfNotExists);
        /// <summary>
        /// Takes the same PXV_StdFolderID and bUser pair as GetStdFolder, with the path as a BSTR.
        /// Neither bool has a default here.
        /// </summary>
        [DispId(0x60020021), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetStdFolder([In] PXV_StdFolderID nFolderID, [In, MarshalAs(UnmanagedType.BStr)] string sFolderPath, [In] bool bUser);
        /// <summary>
        /// Translation data arrives as a stream interface, not as a file path, so the caller
        /// controls where the XML comes from.
        /// </summary>
        [DispId(0x60020023), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AddDefaultTranslationData([In, MarshalAs(UnmanagedType.Interface)] IStream pDefaultTranslationXml);
        /// <summary>
        /// GetLocalStr and GetLocalStr2 take the same lookup keyed two ways: by string ID here, by
        /// integer ID in the next member.
        /// </summary>
        [DispId(0x60020024), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetLocalStr([In, MarshalAs(UnmanagedType.BStr)] string sStrID);
        /// <summary>
        /// Integer-keyed form of GetLocalStr. Str2ID and ID2Str convert between the string and
        /// integer forms of an ID.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020025)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetLocalStr2([In] int nStrID);
        /// <summary>
        /// bAddIfNotExists defaults to true. A caller that wants only a lookup must pass false
        /// explicitly.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020026)]
        public virtual extern int Str2ID([In, MarshalAs(UnmanagedType.BStr)] string sStr, [In] bool bAddIfNotExists = true);
        /// <summary>
        /// Reverse of Str2ID: an int goes in and a BSTR comes back.
        /// </summary>
        [DispId(0x60020027), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string ID2Str([In] int nID);
        /// <summary>
        /// The return type is the CoAUX_Cab class but is marshaled as an interface pointer.
        /// bCreateIfNotExists defaults to false.
        /// </summary>
        [DispId(0x60020028), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern CoAUX_Cab GetPluginSettings([In, MarshalAs(UnmanagedType.Interface)] IPXV_Plugin pPlugin, [In] bool bCreateIfNotExists = false);
        /// <summary>
        /// Every argument has a C# default: empty filters, folder and title, single selection,
        /// parent handle 0, hidden files off and filter index 0. A bare call is valid, and the
        /// outcome is read from the returned IPXV_OpenFilesDlgRes.
        /// </summary>
        [DispId(0x60020029), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_OpenFilesDlgRes ShowOpenFilesDlg([In, MarshalAs(UnmanagedType.BStr)] string pFileFilters = "", [In, MarshalAs(UnmanagedType.BStr)] string pInitialFolderName = "", [In] bool bAllowMult = false, [In, MarshalAs(UnmanagedType.BStr)] string pDlgTitle = "", [In, ComAliasName("PDFXEdit.HANDLE_T")] uint hWndParent = 0, [In] bool bShowHidden = false, [In] int nFilterIndex = 0);
        /// <summary>
        /// Defaults match ShowOpenFilesDlg, with three additions: an initial file name, a default
        /// extension and bOverwritePrompt. bOverwritePrompt is the one bool here that defaults to
        /// true.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002002a)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_SaveFileDlgRes ShowSaveFileDlg([In, MarshalAs(UnmanagedType.BStr)] string pFileFilters = "", [In, MarshalAs(UnmanagedType.BStr)] string pInitialFolderName = "", [In, MarshalAs(UnmanagedType.BStr)] string pInitialFileName = "", [In, MarshalAs(UnmanagedType.BStr)] string pDefaultExt = "", [In, MarshalAs(UnmanagedType.BStr)] string pDlgTitle = "", [In, ComAliasName("PDFXEdit.HANDLE_T")] uint hWndParent = 0, [In] bool bOverwritePrompt = true, [In] bool bShowHidden = false, [In] int nFilterIndex = 0);
        /// <summary>
        /// Returns an IAFS_Name, which can be handed straight to FindDocBySrcFileName. bCanAddNew
        /// defaults to true.
        /// </summary>
        [DispId(0x6002002b), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IAFS_Name ShowSelectFolderDlg([In, MarshalAs(UnmanagedType.BStr)] string pInitialFolderName = "", [In, MarshalAs(UnmanagedType.BStr)] string pDlgTitle = "", [In, ComAliasName("PDFXEdit.HANDLE_T")] uint hWndParent = 0, [In] bool bCanAddNew = true);
        /// <summary>
        /// MarshalAs(UnmanagedType.Error) sends the int as an HRESULT. An exception's HResult
        /// property, an int, can be passed unchanged. bShort defaults to false.
        /// </summary>
        [DispId(0x6002002c), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetTextFromHRes([In, MarshalAs(UnmanagedType.Error)] int hRes, [In] bool bShort = false);
        /// <summary>
        /// Takes a tool object. GetTool later retrieves a tool by integer ID.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002002d)]
        public virtual extern void RegisterTool([In, MarshalAs(UnmanagedType.Interface)] IPXV_Tool pTool);
        /// <summary>
        /// The parameter name nTooID is used as it stands. The lookup is by integer ID, not by
        /// registration order.
        /// </summary>
        [DispId(0x6002002e), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_Tool GetTool([In] int nTooID);
        /// <summary>
        /// The int returned under the LONG_PTR alias is the timer ID that RestartTimer and
        /// StopTimer expect. Keep it for as long as the timer is needed. nElapse and nFlags are
        /// unsigned, and nFlags defaults to 0.
        /// </summary>
        [DispId(0x60020035), MethodImpl(MethodImplOptions.InternalCall)]
        [return: ComAliasName("PDFXEdit.LONG_PTR")]
        public virtual extern int StartTimer([In, MarshalAs(UnmanagedType.Interface)] IPXV_TimerHandler pTimerHandler, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nElapse, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
        /// <summary>
        /// Takes the ID returned by StartTimer. nNewElapse defaults to 0.
        /// </summary>
        [DispId(0x60020036), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void RestartTimer([In, ComAliasName("PDFXEdit.LONG_PTR")] int nTimerID, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nNewElapse = 0);
        /// <summary>
        /// Takes the same ID that StartTimer returned.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020037)]
        public virtual extern void StopTimer([In, ComAliasName("PDFXEdit.LONG_PTR")] int nTimerID);
        /// <summary>
        /// Keyed by the handler object instead of a timer ID, so a caller without any IDs can still
        /// make this call.
        /// </summary>
        [DispId(0x60020038), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void StopAllTimers([In, MarshalAs(UnmanagedType.Interface)] IPXV_TimerHandler pTimerHandler);
        /// <summary>
        /// Mixes a viewer IPXV_Document with a core IPXC_ActionsList. The trigger class and
        /// subclass pair matches the one ExecuteJS and ExecuteJSEx take. pActionData is raw
        /// IUnknown.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020039)]
        public virtual extern void PerformActions([In, MarshalAs(UnmanagedType.Interface)] IPXV_Document pDoc, [In, MarshalAs(UnmanagedType.Interface)] IPXC_ActionsList pAList, [In] PXV_ActionTriggerClass nClass, [In] PXV_ActionTriggerSubclass nSubclass, [In, MarshalAs(UnmanagedType.IUnknown)] object pActionData);
        /// <summary>
        /// Takes the core IPXC_Document, not the viewer one, and returns an IPXC_ActionsList of the
        /// type PerformActions consumes. hWndParent is Optional with no explicit default, so an
        /// omitted argument becomes 0.
        /// </summary>
        [DispId(0x6002003a), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXC_ActionsList ShowEditActionListDlg([In, MarshalAs(UnmanagedType.Interface)] IPXC_Document pDoc, [In, MarshalAs(UnmanagedType.Interface)] IPXC_ActionsList pActions, [In, Optional, ComAliasName("PDFXEdit.HANDLE_T")] uint hWndParent);
        /// <summary>
        /// The script goes across as an LPWStr, not a BSTR. The method returns nothing. pResult is
        /// an input IString, which a caller can create with CreateString, and it defaults to null.
        /// </summary>
        [DispId(0x6002003b), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ExecuteJS([In, MarshalAs(UnmanagedType.Interface)] IPXV_Document pDoc, [In, MarshalAs(UnmanagedType.LPWStr)] string sScript, [In] PXV_ActionTriggerClass nClass, [In] PXV_ActionTriggerSubclass nSubclass, [In, MarshalAs(UnmanagedType.IUnknown)] object pActionData, [In, Optional, DefaultParameterValue(null), MarshalAs(UnmanagedType.Interface)] IString pResult);
        /// <summary>
        /// pFontParams is an interface pointer marked In and Out. The caller and the native side
        /// share the same object, so changes made during the call are visible through the caller's
        /// reference afterwards.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002003c)]
        public virtual extern void ShowChooseFontDlg([In, MarshalAs(UnmanagedType.Interface)] IPXC_Document pIDoc, [In, Out, MarshalAs(UnmanagedType.Interface)] CoAUX_Cab pFontParams);
        /// <summary>
        /// The lookup key is an IPXC_Annotation, a core object, while the result is an
        /// IPXV_AnnotHandler.
        /// </summary>
        [DispId(0x6002003d), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_AnnotHandler GetAnnotHandler([In, MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot);
        /// <summary>
        /// Import converters registered here are read back by index with get_ImportConverter.
        /// GetFormatConverterIndex and the params calls reach them when bImport is true.
        /// </summary>
        [DispId(0x6002003e), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void RegisterImportConverter([In, MarshalAs(UnmanagedType.Interface)] IPXV_ImportConverter pConverter);
        /// <summary>
        /// Export-side twin of RegisterImportConverter. It is read back with get_ExportConverter or
        /// with bImport false.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002003f)]
        public virtual extern void RegisterExportConverter([In, MarshalAs(UnmanagedType.Interface)] IPXV_ExportConverter pConverter);
        /// <summary>
        /// bWaitWithMsgLoop defaults to false. The callback is an interface pointer, so the object
        /// must stay reachable on the managed side for the native call to reach it.
        /// </summary>
        [DispId(0x60020044), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ThreadSafeCall([In, MarshalAs(UnmanagedType.Interface)] IPXV_ThreadSafeCallback pCb, [In] bool bWaitWithMsgLoop = false);
        /// <summary>
        /// Same register-and-unregister shape as the view creators and operation creators. The
        /// pointer identity of the handler object is what ties the two calls together.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020045)]
        public virtual extern void RegisterDocSelectionHandler([In, MarshalAs(UnmanagedType.Interface)] IPXV_DocSelectionHandler pSelHandler);
        /// <summary>
        /// Counterpart of RegisterDocSelectionHandler. No managed registry exists, so removal
        /// depends only on the pointer passed in.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020046)]
        public virtual extern void UnregisterDocSelectionHandler([In, MarshalAs(UnmanagedType.Interface)] IPXV_DocSelectionHandler pSelHandler);
        /// <summary>
        /// Needs both the document and the selection. The result is an IPXV_DocSelectionHandler of
        /// the type that RegisterDocSelectionHandler accepts.
        /// </summary>
        [DispId(0x60020047), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_DocSelectionHandler GetDocSelectionHandler([In, MarshalAs(UnmanagedType.Interface)] IPXV_Document pDoc, [In, MarshalAs(UnmanagedType.Interface)] IPXV_DocSelection pDocSel);
        /// <summary>
        /// Defaults are bLazy true and bFull false. UpdateProp targets a single property ID
        /// instead.
        /// </summary>
        [DispId(0x60020048), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UpdateProps([In] bool bLazy = true, [In] bool bFull = false);
        /// <summary>
        /// Returns an IUniqueStrings collection. GetDefaultPrinter returns a single BSTR instead.
        /// </summary>
        [DispId(0x60020049), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IUniqueStrings GetPrinters();
        /// <summary>
        /// Factory calls like this one create a fresh COM object and return it as an interface
        /// pointer, with no arguments.
        /// </summary>
        [DispId(0x6002004a), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_BookmList CreateBookmList();
        [DispId(0x6002004b), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_AnnotsList CreateAnnotsList();
        /// <summary>
        /// Returns an ICab, the same type that NewCoreDoc accepts as pNewDocParams and
        /// GetFormatConverterParams returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002004c)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ICab CreateOpenDocParams();
        /// <summary>
        /// Two destinations, one for history and one for thumbnails, mirroring the two history
        /// sources that Init takes. nFlags defaults to 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002004d)]
        public virtual extern void SaveHistory([In, MarshalAs(UnmanagedType.IUnknown)] object pHistoryDest, [In, MarshalAs(UnmanagedType.IUnknown)] object pHistoryThumbsDest, [In] int nFlags = 0);
        /// <summary>
        /// nOpExecFlags defaults to 0. AsyncDo takes the same operation and flags and adds an
        /// optional callback.
        /// </summary>
        [DispId(0x6002004e), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AsyncDoAndWaitForFinish([In, MarshalAs(UnmanagedType.Interface)] IOperation pOp, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nOpExecFlags = 0);
        /// <summary>
        /// Builds an IOperation from an integer ID. The result is what AsyncDo and
        /// AsyncDoAndWaitForFinish take.
        /// </summary>
        [DispId(0x6002004f), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IOperation CreateOp([In] int nOpID);
        /// <summary>
        /// Adds an IPXV_OperationsCreator. UnregisterOpCreator takes the same type, and the
        /// object's pointer identity pairs the two calls.
        /// </summary>
        [DispId(0x60020050), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void RegisterOpCreator([In, MarshalAs(UnmanagedType.Interface)] IPXV_OperationsCreator pOpCreator);
        [DispId(0x60020051), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnregisterOpCreator([In, MarshalAs(UnmanagedType.Interface)] IPXV_OperationsCreator pOpCreator);
        /// <summary>
        /// String-keyed command. ExecUICmd2 takes an integer ID instead. pOwner defaults to null in
        /// both.
        /// </summary>
        [DispId(0x60020055), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ExecUICmd([In, MarshalAs(UnmanagedType.BStr)] string sCmdID, [In, Optional, DefaultParameterValue(null), MarshalAs(UnmanagedType.Interface)] IUIX_Obj pOwner);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020056)]
        public virtual extern void ExecUICmd2([In] int nCmdID, [In, Optional, DefaultParameterValue(null), MarshalAs(UnmanagedType.Interface)] IUIX_Obj pOwner);
        /// <summary>
        /// nUpdateFlags defaults to 0 and pPropHost to null.
        /// </summary>
        [DispId(0x60020057), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UpdateProp([In] int nPropID, [In, Optional, DefaultParameterValue(0)] int nUpdateFlags, [In, Optional, MarshalAs(UnmanagedType.Interface), DefaultParameterValue(null)] IUIX_PropHost pPropHost);
        /// <summary>
        /// Takes one change index and an optional cumulative bitset that defaults to null.
        /// FireAppPrefsChanged2 takes a whole bitset instead.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020058)]
        public virtual extern void FireAppPrefsChanged([In] PXV_AppPrefsChanges nFlagIndex, [In, Optional, MarshalAs(UnmanagedType.Interface), DefaultParameterValue(null)] IBitSet pCumulChangeFlags);
        [DispId(0x60020059), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void FireAppPrefsChanged2([In, MarshalAs(UnmanagedType.Interface)] IBitSet pChangeFlags);
        /// <summary>
        /// The window handle comes back as a uint, the same type as every hWndParent parameter
        /// here, so it can be passed straight into the dialog calls.
        /// </summary>
        [DispId(0x6002005a), MethodImpl(MethodImplOptions.InternalCall)]
        [return: ComAliasName("PDFXEdit.HANDLE_T")]
        public virtual extern uint GetDlgParentWindow([In, MarshalAs(UnmanagedType.Interface)] IPXC_Document pRDoc);
        /// <summary>
        /// nOpExecFlags is Optional with no explicit default, so it becomes 0. The callback
        /// defaults to null.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002005c)]
        public virtual extern void AsyncDo([In, MarshalAs(UnmanagedType.Interface)] IOperation pOp, [In, Optional, ComAliasName("PDFXEdit.ULONG_T")] uint nOpExecFlags, [In, Optional, MarshalAs(UnmanagedType.Interface), DefaultParameterValue(null)] IPXV_AsyncDoCallback pAsyncDoCb);
        /// <summary>
        /// Neither parameter carries a direction attribute. For an interface pointer and an int,
        /// the default direction is in.
        /// </summary>
        [DispId(0x6002005d), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void FireCmdCustomizationEvent([MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSource, int nFlags);
        /// <summary>
        /// ShowCmdBar and IsCmdBarVisible are keyed by string ID. ShowCmdBar2 and IsCmdBarVisible2
        /// take the integer form.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002005e)]
        public virtual extern void ShowCmdBar([In, MarshalAs(UnmanagedType.BStr)] string sBarID, [In] bool bShow);
        /// <summary>
        /// The return value is a bool, marshaled with the runtime's default rules because it has no
        /// MarshalAs.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002005f)]
        public virtual extern bool IsCmdBarVisible([In, MarshalAs(UnmanagedType.BStr)] string sBarID);
        [DispId(0x60020060), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ShowCmdBar2([In] int nBarID, [In] bool bShow);
        [DispId(0x60020061), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool IsCmdBarVisible2([In] int nBarID);
        /// <summary>
        /// nFlags defaults to 0.
        /// </summary>
        [DispId(0x60020062), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ResetCmdCustomization([In] int nFlags = 0);
        /// <summary>
        /// bSilent defaults to false.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020064)]
        public virtual extern void ClearHistory([In] bool bSilent = false);
        /// <summary>
        /// ModifyCoreDoc takes the core document, and ModifyDoc takes the viewer one. In both,
        /// nModCount defaults to 1.
        /// </summary>
        [DispId(0x60020065), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ModifyCoreDoc([In, MarshalAs(UnmanagedType.Interface)] IPXC_Document pCoreDoc, [In] PXC_DocModifyType nModType, [In] int nModCount = 1);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020066)]
        public virtual extern void ModifyDoc([In, MarshalAs(UnmanagedType.Interface)] IPXV_Document pDoc, [In] PXC_DocModifyType nModType, [In] int nModCount = 1);
        /// <summary>
        /// The returned IPXV_PresetsListCallbacks is the input that CreateStdPresetsButton needs.
        /// pCustomStorage defaults to null and nListStyle to 0.
        /// </summary>
        [DispId(0x60020068), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_PresetsListCallbacks CreateStdPresetsCallbacks([In, MarshalAs(UnmanagedType.BStr)] string sPathToPresetsArr, [In, MarshalAs(UnmanagedType.Interface)] IPXV_PresetsIoCallbacks pCustomIoCallbacks, [In, Optional, DefaultParameterValue(null), MarshalAs(UnmanagedType.Interface)] ICab pCustomStorage, [In, Optional, DefaultParameterValue(0)] int nListStyle);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020069)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_PresetsButton CreateStdPresetsButton([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pBtnObj, [In, MarshalAs(UnmanagedType.Interface)] IPXV_PresetsListCallbacks pCallbacks);
        /// <summary>
        /// All four results come back through out parameters, two BSTRs, a double and an int. C#
        /// callers must declare each one.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002006b)]
        public virtual extern void GetMeasureUnitInfo([In] MeasureUnit nUnit, [Out, MarshalAs(UnmanagedType.BStr)] out string sName, [MarshalAs(UnmanagedType.BStr), Out] out string sShortName, [Out] out double nPt2UnitCoef, [Out] out int nDispPrec);
        /// <summary>
        /// nAdvDispCoef defaults to 1, nStep to 0 and bNegative to false. Only the filter, unit,
        /// nMin and nMax are required.
        /// </summary>
        [DispId(0x6002006c), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetupMeasureEditFilter([In, MarshalAs(UnmanagedType.Interface)] IUIX_NumEditFilter pEditFilter, [In] MeasureUnit nCurUnit, [In] double nMin, [In] double nMax, [In] double nAdvDispCoef = 1, [In] double nStep = 0, [In] bool bNegative = false);
        /// <summary>
        /// nFmtFlags defaults to 0. The value is a double and the result a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002006d)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string FormatMeasureValue([In] double nValueInPoints, [In] MeasureUnit nDestUnit, [In] int nFmtFlags = 0);
        /// <summary>
        /// Defaults are two decimal places, no kept trailing zeros and no grouping.
        /// </summary>
        [DispId(0x6002006e), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string FormatNumber([In] double nNum, [In] int nDispPrec = 2, [In] bool bKeepZeroTrailers = false, [In] bool bAllowGrouping = false);
        /// <summary>
        /// The double alone does not show whether parsing succeeded; bOK carries that separately.
        /// C# callers must still pass an out variable even though the attributes mark it optional.
        /// </summary>
        [DispId(0x6002006f), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern double Str2Number([In, MarshalAs(UnmanagedType.BStr)] string sStr, [In, Optional, DefaultParameterValue(true)] bool bSigned, [Optional, DefaultParameterValue(false), Out] out bool bOK);
        /// <summary>
        /// The size is an unsigned 64-bit value. bShort defaults to false.
        /// </summary>
        [DispId(0x60020070), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string FormatFileSize([In] ulong nSize, [In] bool bShort = false);
        /// <summary>
        /// pConvTbl is passed by ref, so the runtime copies the pointer back after the call. The
        /// caller's variable may then refer to a different object.
        /// </summary>
        [DispId(0x60020071), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void CreateMeasureUnitsConvTbl([MarshalAs(UnmanagedType.Interface)] ref IUIX_NumEditFilterConvTbl pConvTbl);
        [DispId(0x60020072), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_PageSizeCtl CreatePageSizeCtl();
        /// <summary>
        /// The dialog object is required. pSrcRange defaults to null.
        /// </summary>
        [DispId(0x60020073), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_RangeCtl CreateStdRangeCtl([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pDlgDlg, [In, Optional, DefaultParameterValue(null), MarshalAs(UnmanagedType.Interface)] IRangeHelper pSrcRange);
        /// <summary>
        /// bLazy defaults to true.
        /// </summary>
        [DispId(0x60020075), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SyncronizeAllDocPanesLayouts([In] bool bLazy = true);
        /// <summary>
        /// hErr is sent as an HRESULT. pNewFileName is an out IAFS_Name that C# callers must
        /// supply. hWndParent and nFlags become 0 when omitted.
        /// </summary>
        [DispId(0x60020076), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int ShowCreateFileErrDlg([MarshalAs(UnmanagedType.Interface)] IAFS_Name pFileName, [MarshalAs(UnmanagedType.Error)] int hErr, [In, Optional, ComAliasName("PDFXEdit.HANDLE_T")] uint hWndParent, [In, Optional, DefaultParameterValue(0)] int nFlags, [Optional, MarshalAs(UnmanagedType.Interface), DefaultParameterValue(null)] out IAFS_Name pNewFileName);
        [DispId(0x60020077), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXC_Document NewCoreDoc([In, Optional, DefaultParameterValue(null), MarshalAs(UnmanagedType.Interface)] ICab pNewDocParams);
        /// <summary>
        /// The pointer and the uint size are passed as plain values. The runtime neither copies nor
        /// pins the memory they describe.
        /// </summary>
        [DispId(0x60020078), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetReservedLowMemory(IntPtr pMemory, [ComAliasName("PDFXEdit.ULONG_PTR")] uint cbMemory);
        /// <summary>
        /// Indexed getter exposed as the ImportConverter property. GetFormatConverterIndex with
        /// bImport true yields an index of this kind, though as an int rather than a uint.
        /// </summary>
        [DispId(0x6002007c), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_ImportConverter get_ImportConverter([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);
        [SpecialName, DispId(0x6002007e), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_ExportConverter get_ExportConverter([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);
        /// <summary>
        /// bFireEvent defaults to false. FireCmdCustomizationEvent takes the same source and flags
        /// pair.
        /// </summary>
        [DispId(0x6002007f), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SyncronizeCmdCustomization([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pISource, [In] int nFlags, [In] bool bFireEvent = false);
        /// <summary>
        /// LockCmdCustomizationEvent and UnlockCmdCustomizationEvent take no arguments. Nothing in
        /// this class counts these calls, so any pairing is kept by the caller.
        /// </summary>
        [DispId(0x60020080), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void LockCmdCustomizationEvent();
        [DispId(0x60020081), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnlockCmdCustomizationEvent();
        /// <summary>
        /// Title and header default to empty BSTRs, and hWndParent and nStyle become 0. The result
        /// comes back as an int under the LONG_PTR alias.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020082)]
        [return: ComAliasName("PDFXEdit.LONG_PTR")]
        public virtual extern int ShowMsgBox([In, MarshalAs(UnmanagedType.BStr)] string sText, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string sTitle, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string sHeader, [In, Optional, ComAliasName("PDFXEdit.HANDLE_T")] uint hWndParent, [In, Optional] int nStyle);
        /// <summary>
        /// nOptionState is In and Out by ref. The caller's starting value is sent in, and the value
        /// left at return is copied back into the same variable.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020083)]
        [return: ComAliasName("PDFXEdit.LONG_PTR")]
        public virtual extern int ShowMsgBoxWithOpt([In, MarshalAs(UnmanagedType.BStr)] string sText, [In, MarshalAs(UnmanagedType.BStr)] string sTitle, [In, MarshalAs(UnmanagedType.BStr)] string sHeader, [In, MarshalAs(UnmanagedType.BStr)] string sOptionText, [In, Out] ref int nOptionState, [In, Optional, ComAliasName("PDFXEdit.HANDLE_T")] uint hWndParent, [In, Optional] int nStyle);
        /// <summary>
        /// The configuration struct is passed by reference. Three results come back through out
        /// parameters, with the edit text as a BSTR.
        /// </summary>
        [DispId(0x60020084), MethodImpl(MethodImplOptions.InternalCall)]
        [return: ComAliasName("PDFXEdit.LONG_PTR")]
        public virtual extern int ShowMsgBoxEx([In] ref UIX_MsgBoxConfig pConfig, out int pOptionState, [Out] out int pSelectedRadioID, [Out, MarshalAs(UnmanagedType.BStr)] out string ppEditText);
        /// <summary>
        /// The path is an LPWStr. sFSName defaults to an empty BSTR, bAllowAuth to true and
        /// hWndParent to 0.
        /// </summary>
        [DispId(0x60020085), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IAFS_Name PathToName([In, MarshalAs(UnmanagedType.LPWStr)] string sPath, [In] bool bDIPath = false, [In, MarshalAs(UnmanagedType.BStr)] string sFSName = "", [In] bool bAllowAuth = true, [In, ComAliasName("PDFXEdit.HANDLE_T")] uint hWndParent = 0);
        [DispId(0x60020086), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_UILanguages GetUILanguages();
        /// <summary>
        /// SetCurrentUILang takes an LPWStr, while GetCurrentUILang returns a BSTR.
        /// </summary>
        [DispId(0x60020087), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetCurrentUILang([In, MarshalAs(UnmanagedType.LPWStr)] string sLangCode);
        [DispId(0x60020088), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetCurrentUILang();
        [DispId(0x60020089), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetDefaultPrinter();
        [DispId(0x6002008a), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IAFS_BindContext CreateStdBindContext();
        /// <summary>
        /// bGetActiveIfNotFound defaults to true through the attributes. GetMainViewFromUIObj uses
        /// the same flag.
        /// </summary>
        [DispId(0x6002008b), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_DocumentView GetDocViewFromUIObj([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pObj, [In, Optional, DefaultParameterValue(true)] bool bGetActiveIfNotFound);
        [DispId(0x6002008c), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_MainView GetMainViewFromUIObj([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pObj, [In, Optional, DefaultParameterValue(true)] bool bGetActiveIfNotFound);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002008d)]
        public virtual extern void RegisterSignatureProvider([In, MarshalAs(UnmanagedType.Interface)] IPXV_SignatureProvider pProvider);
        /// <summary>
        /// GetLocalStrID and GetLocalStrID2 are keyed by string and by integer, like GetLocalStr
        /// and GetLocalStr2.
        /// </summary>
        [DispId(0x6002008f), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetLocalStrID([In, MarshalAs(UnmanagedType.BStr)] string sStrID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020090)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetLocalStrID2([In] int nStrID);
        /// <summary>
        /// Returns a document interface rather than nothing. pNewTempData defaults to null.
        /// </summary>
        [DispId(0x60020091), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_Document RevertDoc([In, MarshalAs(UnmanagedType.Interface)] IPXV_Document pDoc, [In, Optional, DefaultParameterValue(null), MarshalAs(UnmanagedType.Interface)] IAFS_File pNewTempData);
        /// <summary>
        /// Takes an LPWStr and returns a BSTR. nFlags defaults to 0.
        /// </summary>
        [DispId(0x60020092), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string ExpandOpenFileFilterAlias([In, MarshalAs(UnmanagedType.LPWStr)] string pFilterAlias, [In] int nFlags = 0);
        /// <summary>
        /// nStyle and nScrollStyle are C# long, 64-bit, unlike the int flags used elsewhere here.
        /// pRect is passed by reference, and bWindowed defaults to false.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020093)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_PagesPreviewCtl CreatePagesPreviewCtl([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pParent, [In] ref tagRECT pRect, [In, MarshalAs(UnmanagedType.BStr)] string pID, [In] long nStyle = 0, [In] long nScrollStyle = 0, [In] bool bWindowed = false);
        [DispId(0x60020094), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_FileNamesProvider CreateFileNamesProvider();
        /// <summary>
        /// bImport selects the import or export side. The converter ID travels as an LPWStr, and
        /// the result is an ICab.
        /// </summary>
        [DispId(0x60020095), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ICab GetFormatConverterParams([In] bool bImport, [In, MarshalAs(UnmanagedType.LPWStr)] string sConvID);
        /// <summary>
        /// The new parameters are typed as the CoAUX_Cab class but sent as an interface pointer.
        /// The pair reads as ICab here but is written as CoAUX_Cab.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020096)]
        public virtual extern void SetFormatConverterParams([In] bool bImport, [In, MarshalAs(UnmanagedType.LPWStr)] string pConvID, [In, MarshalAs(UnmanagedType.Interface)] CoAUX_Cab pNewParams);
        /// <summary>
        /// Returns an int position for the given side. The get_ImportConverter and
        /// get_ExportConverter getters take a uint, so a cast is needed between them.
        /// </summary>
        [DispId(0x60020097), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int GetFormatConverterIndex([In] bool bImport, [In, MarshalAs(UnmanagedType.LPWStr)] string pConvID);
        [DispId(0x60020098), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_AttachList CreateAttachList();
        [DispId(0x60020099), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_DocList CreateDocList();
        [DispId(0x6002009a), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_MacroHelper CreateMacroHelper();
        /// <summary>
        /// The handle travels as a uint, the same type as the hWndParent parameters.
        /// </summary>
        [DispId(0x6002009b), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetMainWindow([In, ComAliasName("PDFXEdit.HANDLE_T")] uint hWndMain);
        /// <summary>
        /// Same object-as-IUnknown shape as SaveUserSettings, with nFlags defaulting to 0.
        /// </summary>
        [DispId(0x6002009c), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void LoadUserSettings([In, MarshalAs(UnmanagedType.IUnknown)] object pUserSettingsSrc, [In] int nFlags = 0);
        /// <summary>
        /// Unlike ExecuteJS, this takes the core IPXC_Document and returns an IPXV_JSValue instead
        /// of filling a caller's IString.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002009d)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPXV_JSValue ExecuteJSEx([In, MarshalAs(UnmanagedType.Interface)] IPXC_Document pCoreDoc, [In, MarshalAs(UnmanagedType.LPWStr)] string sScript, [In] PXV_ActionTriggerClass nClass, [In] PXV_ActionTriggerSubclass nSubclass, [In, MarshalAs(UnmanagedType.IUnknown)] object pActionData);
        /// <summary>
        /// Returns a bool marshaled by default rules. hWndParent and nFlags default to 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002009f)]
        public virtual extern bool EditImageFmtParams([In, MarshalAs(UnmanagedType.Interface)] IIXC_ImageFmtParams pFmtParams, [In, ComAliasName("PDFXEdit.HANDLE_T")] uint hWndParent = 0, [In] int nFlags = 0);
    }
}
