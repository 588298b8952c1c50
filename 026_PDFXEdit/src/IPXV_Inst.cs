/*
 * Declares the managed view of one native COM interface so that .NET code can call the object
 * behind it. The calls cover startup and shutdown, settings and history persistence, document
 * lookup, registration of plugins, extensions, tools, handlers and converters, dialogs, localized
 * strings, timers, operations, and number and measure formatting. No method has a managed body.
 * Every call goes through the runtime's COM interop, which converts each argument as its MarshalAs
 * attribute says, throws an exception when the native side returns a failure HRESULT, and hands
 * back the final retval as the method's return value.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    /// <summary>
    /// ComImport with this Guid binds the declaration to an existing native interface, and casting
    /// a wrapper to IPXV_Inst makes the runtime QueryInterface for that IID, so the Guid must stay
    /// exact. With no InterfaceType attribute the interface is treated as dual and called through
    /// its vtable. The runtime maps each method to a slot by its position in this declaration, so
    /// reordering, inserting or removing a method makes every later call land on the wrong native
    /// function.
    /// </summary>
    [Guid("D726366D-34D6-49FC-A341-7B84C54CCA3E"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), ComImport]
    public interface IPXV_Inst
    {
        /// <summary>
        /// InternalCall means the interop layer supplies the body. The DispId is the member id used
        /// when the object is reached late-bound through IDispatch, so it must match the native
        /// type library. sInitial defaults to an empty string, so CreateString() with no argument
        /// is legal.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030001)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IString CreateString([In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)]
      string sInitial);
        /// <summary>
        /// All seven parameters are Optional, so Init() compiles with no arguments. The object
        /// parameters marked IUnknownConstant are sent as IUnknown pointers. When one is omitted,
        /// C# passes an UnknownWrapper around null, so the native side receives a null IUnknown.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030002)]
        void Init([In, Optional, MarshalAs(UnmanagedType.IUnknown), IUnknownConstant]

        object pCtx, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)]

        string pLicKey, [In, Optional, MarshalAs(UnmanagedType.IUnknown), IUnknownConstant]

        object pUserSettingsSrc, [In, Optional, MarshalAs(UnmanagedType.IUnknown), IUnknownConstant]

        object pHistorySrc, [In, Optional, MarshalAs(UnmanagedType.IUnknown), IUnknownConstant]

        object pHistoryThumbsSrc, [In, Optional, DefaultParameterValue(0)]

        int nFlags, [In, Optional, MarshalAs(UnmanagedType.IUnknown), IUnknownConstant]

        object pReserved);
        /// <summary>
        /// The destination is required and sent as a bare IUnknown, so any COM object can be
        /// passed. The interop layer does no interface check here; whether the object fits is
        /// decided by the callee. LoadUserSettings, further down, takes its source in the same
        /// IUnknown shape.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030003)]
        void SaveUserSettings([In, MarshalAs(UnmanagedType.IUnknown)]

        object pUserSettingsDest, [In, Optional, DefaultParameterValue(0)]

        int nFlags);
        /// <summary>
        /// Defaults such as this 0 are applied by the C# compiler at each call site and compiled
        /// into the caller's assembly. Changing a default here has no effect on callers until they
        /// are rebuilt.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030004)]
        void Shutdown([In, Optional, DefaultParameterValue(0)]

        int nFlags);
        /// <summary>
        /// hWndParent is a plain 32-bit unsigned value; ComAliasName only records the type-library
        /// name HANDLE_T. stPos is passed by reference but marked In, so the rectangle is sent by
        /// pointer as input. pMainFrm is an out interface that the call fills.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030005)]
        void CreateNewMainFrm([In, ComAliasName("PDFXEdit.HANDLE_T")]

        uint hWndParent, [In] ref tagRECT stPos, [In, Optional, DefaultParameterValue(0)]

        int nCreateFlags, [Out, Optional, DefaultParameterValue(null), MarshalAs(UnmanagedType.Interface)]

        out IPXV_MainFrame pMainFrm);
        /// <summary>
        /// SpecialName marks this as the getter of an indexed property. C# cannot declare indexed
        /// properties, so callers invoke get_Doc(index) directly. A failing HRESULT for an index
        /// surfaces as an exception, not as a return value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6003000E)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_Document get_Doc([In, ComAliasName("PDFXEdit.ULONG_T")]
      uint nIndex);
        /// <summary>
        /// FindDocByID and the FindDocBy methods after it return the same IPXV_Document type and
        /// differ only in the key they take. Whether a miss yields null or an exception depends on
        /// the HRESULT the native side returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000F)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_Document FindDocByID([In, ComAliasName("PDFXEdit.ULONG_T")]

      uint nDocID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030010)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_Document FindDocByCoreDoc([In, MarshalAs(UnmanagedType.Interface)]

      IPXC_Document pCoreDoc);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030011)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_Document FindDocBySrcFile([In, MarshalAs(UnmanagedType.Interface)]

      IAFS_File pSrcFile);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030012)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_Document FindDocBySrcFileName([In, MarshalAs(UnmanagedType.Interface)]

      IAFS_Name pSrcFileName);
        /// <summary>
        /// This variant takes the file name as a BSTR plus bDIPath, which defaults to false.
        /// PathToName takes the same flag and produces the IAFS_Name that FindDocBySrcFileName
        /// expects, so a string path can be looked up either way.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030013)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_Document FindDocBySrcFileName2([In, MarshalAs(UnmanagedType.BStr)]

      string sSrcFileName, [In, Optional, DefaultParameterValue(false)]

      bool bDIPath);
        /// <summary>
        /// The extension is stored as a bare IUnknown under a BSTR name. If pExtension is a managed
        /// object, the runtime exposes it through a COM callable wrapper and keeps the object alive
        /// while native references to that wrapper exist.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030014)]
        void RegisterExtension([In, MarshalAs(UnmanagedType.BStr)]

      string sName, [In, MarshalAs(UnmanagedType.IUnknown)]

      object pExtension);
        /// <summary>
        /// The result is an untyped IUnknown. Casting it to a ComImport interface performs
        /// QueryInterface, and the cast throws InvalidCastException if that interface is not
        /// supported.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030015)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        object GetExtension([In, MarshalAs(UnmanagedType.BStr)]
      string sName);
        /// <summary>
        /// StartLoadingPlugins and FinishLoadingPlugins take no arguments and return nothing. Any
        /// state between them lives in the native object, and nothing in this declaration forces
        /// the calls to be paired.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030016)]
        void StartLoadingPlugins();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030017)]
        void FinishLoadingPlugins();
        /// <summary>
        /// AddPluginFromFile takes a file name string, while AddPlugin, next, takes a plugin
        /// interface object that can be a managed implementation.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030018)]
        void AddPluginFromFile([In, MarshalAs(UnmanagedType.BStr)]

      string sFileName);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030019)]
        void AddPlugin([In, MarshalAs(UnmanagedType.Interface)]

      IPXV_Plugin pPlugin);
        /// <summary>
        /// Handlers registered here are read back by action type through GetHandlerForAction, or by
        /// position through the indexed getter get_ActionHandler.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001A)]
        void RegisterActionHandler([In, MarshalAs(UnmanagedType.Interface)]

      IPXV_ActionHandler pHandler);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001B)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_ActionHandler GetHandlerForAction([In, ComAliasName("PDFXEdit.ULONG_T")]
      uint nActionType);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6003001D)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_ActionHandler get_ActionHandler([In, ComAliasName("PDFXEdit.ULONG_T")]
      uint nIndex);
        /// <summary>
        /// To unregister, pass the same managed object that was registered. The runtime gives each
        /// managed object a single COM callable wrapper, so the native side sees the same pointer
        /// both times.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001E)]
        void RegisterViewCreator([In, MarshalAs(UnmanagedType.Interface)]

      IPXV_ViewCreator pViewCreator);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001F)]
        void UnregisterViewCreator([In, MarshalAs(UnmanagedType.Interface)]

      IPXV_ViewCreator pViewCreator);
        /// <summary>
        /// The enum is marshaled as its underlying integer. The returned BSTR is copied into a
        /// managed string and then freed by the marshaler. bUser is required, and
        /// bCreateIfNotExists defaults to false.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030020)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetStdFolder([In]
      PXV_StdFolderID nFolderID, [In]

      bool bUser, [In, Optional, DefaultParameterValue(false)]

      bool bCreateIfNotExists);
        /// <summary>
        /// Mirrors GetStdFolder, taking the same folder id and bUser flag, with the path passed in
        /// as a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030021)]
        void SetStdFolder([In]
      PXV_StdFolderID nFolderID, [In, MarshalAs(UnmanagedType.BStr)]

      string sFolderPath, [In]

      bool bUser);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030023)]
        void AddDefaultTranslationData([In, MarshalAs(UnmanagedType.Interface)]

      IStream pDefaultTranslationXml);
        /// <summary>
        /// GetLocalStr takes a string key and GetLocalStr2 an int key. The same string-or-int
        /// pairing recurs in ExecUICmd, ShowCmdBar, IsCmdBarVisible and GetLocalStrID.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030024)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetLocalStr([In, MarshalAs(UnmanagedType.BStr)]
      string sStrID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030025)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetLocalStr2([In]
      int nStrID);
        /// <summary>
        /// Str2ID maps a string to an int and ID2Str maps an int to a string. bAddIfNotExists
        /// defaults to true, unlike most boolean defaults in this interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030026)]
        int Str2ID([In, MarshalAs(UnmanagedType.BStr)]

      string sStr, [In, Optional, DefaultParameterValue(true)]

      bool bAddIfNotExists);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030027)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string ID2Str([In]
      int nID);
        /// <summary>
        /// CoAUX_Cab is a class type, yet it is marshaled as an interface pointer and wrapped on
        /// return. bCreateIfNotExists defaults to false.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030028)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CoAUX_Cab GetPluginSettings([In, MarshalAs(UnmanagedType.Interface)]

      IPXV_Plugin pPlugin, [In, Optional, DefaultParameterValue(false)]

      bool bCreateIfNotExists);
        /// <summary>
        /// Every parameter is optional. The strings default to empty, hWndParent to 0u, and
        /// nFilterIndex to 0. Each DefaultParameterValue literal must have exactly the parameter's
        /// type (0u for uint, 0L for long), or the C# compiler rejects the declaration.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030029)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_OpenFilesDlgRes ShowOpenFilesDlg([In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)]

      string pFileFilters, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)]

      string pInitialFolderName, [In, Optional, DefaultParameterValue(false)]

      bool bAllowMult, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)]

      string pDlgTitle, [In, Optional, DefaultParameterValue(0u), ComAliasName("PDFXEdit.HANDLE_T")]

      uint hWndParent, [In, Optional, DefaultParameterValue(false)]

      bool bShowHidden, [In, Optional, DefaultParameterValue(0)]

      int nFilterIndex);
        /// <summary>
        /// Takes nine optional parameters. bOverwritePrompt defaults to true, while bShowHidden
        /// defaults to false, as in ShowOpenFilesDlg.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002A)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_SaveFileDlgRes ShowSaveFileDlg([In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)]

      string pFileFilters, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)]

      string pInitialFolderName, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)]

      string pInitialFileName, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)]

      string pDefaultExt, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)]

      string pDlgTitle, [In, Optional, DefaultParameterValue(0u), ComAliasName("PDFXEdit.HANDLE_T")]

      uint hWndParent, [In, Optional, DefaultParameterValue(true)]

      bool bOverwritePrompt, [In, Optional, DefaultParameterValue(false)]

      bool bShowHidden, [In, Optional, DefaultParameterValue(0)]

      int nFilterIndex);
        /// <summary>
        /// Returns an IAFS_Name, the same type PathToName returns, rather than a string. bCanAddNew
        /// defaults to true.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002B)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IAFS_Name ShowSelectFolderDlg([In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)]

      string pInitialFolderName, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)]

      string pDlgTitle, [In, Optional, DefaultParameterValue(0u), ComAliasName("PDFXEdit.HANDLE_T")]

      uint hWndParent, [In, Optional, DefaultParameterValue(true)]

      bool bCanAddNew);
        /// <summary>
        /// UnmanagedType.Error sends the int as an HRESULT. A value such as COMException.HResult
        /// from a failed call on this interface can be passed in.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002C)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetTextFromHRes([In, MarshalAs(UnmanagedType.Error)]

      int hRes, [In, Optional, DefaultParameterValue(false)]

      bool bShort);
        /// <summary>
        /// Tools are registered as objects and looked up by int id through GetTool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002D)]
        void RegisterTool([In, MarshalAs(UnmanagedType.Interface)]

      IPXV_Tool pTool);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002E)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_Tool GetTool([In]
      int nTooID);
        /// <summary>
        /// The returned int carries the LONG_PTR alias, the same type and alias as nTimerID in
        /// RestartTimer and StopTimer. That return value is what those two methods take. nElapse is
        /// required and nFlags defaults to 0u.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030035)]
        [return: ComAliasName("PDFXEdit.LONG_PTR")]
        int StartTimer([In, MarshalAs(UnmanagedType.Interface)]

      IPXV_TimerHandler pTimerHandler, [In, ComAliasName("PDFXEdit.ULONG_T")]

      uint nElapse, [In, Optional, DefaultParameterValue(0u), ComAliasName("PDFXEdit.ULONG_T")]

      uint nFlags);
        /// <summary>
        /// nNewElapse defaults to 0u when omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030036)]
        void RestartTimer([In, ComAliasName("PDFXEdit.LONG_PTR")]

      int nTimerID, [In, Optional, DefaultParameterValue(0u), ComAliasName("PDFXEdit.ULONG_T")]

      uint nNewElapse);
        /// <summary>
        /// Takes the int id returned by StartTimer, not the handler object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030037)]
        void StopTimer([In, ComAliasName("PDFXEdit.LONG_PTR")]

      int nTimerID);
        /// <summary>
        /// StopAllTimers is keyed by the handler object, so pass the same managed instance given to
        /// StartTimer. Its single COM callable wrapper makes the native pointers match.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030038)]
        void StopAllTimers([In, MarshalAs(UnmanagedType.Interface)]

      IPXV_TimerHandler pTimerHandler);
        /// <summary>
        /// All five parameters are required. pActionData is a bare IUnknown, and passing null sends
        /// a null pointer. Both trigger enums go across as their underlying integers.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030039)]
        void PerformActions([In, MarshalAs(UnmanagedType.Interface)]

      IPXV_Document pDoc, [In, MarshalAs(UnmanagedType.Interface)]

      IPXC_ActionsList pAList, [In]

      PXV_ActionTriggerClass nClass, [In]

      PXV_ActionTriggerSubclass nSubclass, [In, MarshalAs(UnmanagedType.IUnknown)]

      object pActionData);
        /// <summary>
        /// Returns an IPXC_ActionsList, the same type PerformActions consumes. hWndParent defaults
        /// to 0u.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003003A)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_ActionsList ShowEditActionListDlg([In, MarshalAs(UnmanagedType.Interface)]

      IPXC_Document pDoc, [In, MarshalAs(UnmanagedType.Interface)]

      IPXC_ActionsList pActions, [In, Optional, DefaultParameterValue(0u), ComAliasName("PDFXEdit.HANDLE_T")]

      uint hWndParent);
        /// <summary>
        /// sScript is marshaled as a NUL-terminated UTF-16 copy, so an embedded NUL character ends
        /// the script for the native side. pResult is an input IString, defaulting to null, not a
        /// return value, so any text result must come back through that object. CreateString is one
        /// method here that produces an IString.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003003B)]
        void ExecuteJS([In, MarshalAs(UnmanagedType.Interface)]

      IPXV_Document pDoc, [In, MarshalAs(UnmanagedType.LPWStr)]

      string sScript, [In]

      PXV_ActionTriggerClass nClass, [In]

      PXV_ActionTriggerSubclass nSubclass, [In, MarshalAs(UnmanagedType.IUnknown)]

      object pActionData, [In, Optional, DefaultParameterValue(null), MarshalAs(UnmanagedType.Interface)]

      IString pResult);
        /// <summary>
        /// pFontParams is passed by value as an interface, so the callee can change the object's
        /// contents but cannot replace the caller's reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003003C)]
        void ShowChooseFontDlg([In, MarshalAs(UnmanagedType.Interface)]

      IPXC_Document pIDoc, [In, Out, MarshalAs(UnmanagedType.Interface)]

      CoAUX_Cab pFontParams);
        /// <summary>
        /// Takes the core annotation object and returns its handler interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003003D)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_AnnotHandler GetAnnotHandler([In, MarshalAs(UnmanagedType.Interface)]

      IPXC_Annotation pAnnot);
        /// <summary>
        /// RegisterImportConverter and RegisterExportConverter have indexed getters further down,
        /// get_ImportConverter and get_ExportConverter. GetFormatConverterIndex chooses between the
        /// two sets with its bImport flag.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003003E)]
        void RegisterImportConverter([In, MarshalAs(UnmanagedType.Interface)]

      IPXV_ImportConverter pConverter);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003003F)]
        void RegisterExportConverter([In, MarshalAs(UnmanagedType.Interface)]

      IPXV_ExportConverter pConverter);
        /// <summary>
        /// bWaitWithMsgLoop defaults to false. pCb can be a managed implementation, called through
        /// its COM callable wrapper.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030044)]
        void ThreadSafeCall([In, MarshalAs(UnmanagedType.Interface)]

      IPXV_ThreadSafeCallback pCb, [In, Optional, DefaultParameterValue(false)]

      bool bWaitWithMsgLoop);
        /// <summary>
        /// Unregister with the same object passed here; GetDocSelectionHandler looks one up for a
        /// document and selection pair.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030045)]
        void RegisterDocSelectionHandler([In, MarshalAs(UnmanagedType.Interface)]

      IPXV_DocSelectionHandler pSelHandler);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030046)]
        void UnregisterDocSelectionHandler([In, MarshalAs(UnmanagedType.Interface)]

      IPXV_DocSelectionHandler pSelHandler);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030047)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_DocSelectionHandler GetDocSelectionHandler([In, MarshalAs(UnmanagedType.Interface)]

      IPXV_Document pDoc, [In, MarshalAs(UnmanagedType.Interface)]

      IPXV_DocSelection pDocSel);
        /// <summary>
        /// bLazy defaults to true and bFull to false. UpdateProp, further down, takes a single int
        /// property id instead.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030048)]
        void UpdateProps([In, Optional, DefaultParameterValue(true)]

      bool bLazy, [In, Optional, DefaultParameterValue(false)]

      bool bFull);
        /// <summary>
        /// Returns the list as an IUniqueStrings object; GetDefaultPrinter returns a single name as
        /// a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030049)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IUniqueStrings GetPrinters();
        /// <summary>
        /// CreateBookmList and the Create methods that follow take no arguments and return a new
        /// interface pointer wrapped by the runtime.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003004A)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_BookmList CreateBookmList();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003004B)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_AnnotsList CreateAnnotsList();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003004C)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ICab CreateOpenDocParams();
        /// <summary>
        /// Takes two required bare IUnknown destinations, matching the pHistorySrc and
        /// pHistoryThumbsSrc sources that Init accepts.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003004D)]
        void SaveHistory([In, MarshalAs(UnmanagedType.IUnknown)]

      object pHistoryDest, [In, MarshalAs(UnmanagedType.IUnknown)]

      object pHistoryThumbsDest, [In, Optional, DefaultParameterValue(0)]

      int nFlags);
        /// <summary>
        /// Has the same shape as AsyncDo but takes no callback. nOpExecFlags defaults to 0u.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003004E)]
        void AsyncDoAndWaitForFinish([In, MarshalAs(UnmanagedType.Interface)]

      IOperation pOp, [In, Optional, DefaultParameterValue(0u), ComAliasName("PDFXEdit.ULONG_T")]

      uint nOpExecFlags);
        /// <summary>
        /// Returns an IOperation for an int id, which AsyncDo or AsyncDoAndWaitForFinish can take.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003004F)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IOperation CreateOp([In]
      int nOpID);
        /// <summary>
        /// Register and unregister with the same object instance so the native side sees the same
        /// pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030050)]
        void RegisterOpCreator([In, MarshalAs(UnmanagedType.Interface)]

      IPXV_OperationsCreator pOpCreator);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030051)]
        void UnregisterOpCreator([In, MarshalAs(UnmanagedType.Interface)]

      IPXV_OperationsCreator pOpCreator);
        /// <summary>
        /// The command id is a BSTR here and an int in ExecUICmd2. pOwner defaults to null.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030055)]
        void ExecUICmd([In, MarshalAs(UnmanagedType.BStr)]

      string sCmdID, [In, Optional, DefaultParameterValue(null), MarshalAs(UnmanagedType.Interface)]

      IUIX_Obj pOwner);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030056)]
        void ExecUICmd2([In]

      int nCmdID, [In, Optional, DefaultParameterValue(null), MarshalAs(UnmanagedType.Interface)]

      IUIX_Obj pOwner);
        /// <summary>
        /// nUpdateFlags defaults to 0 and pPropHost to null.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030057)]
        void UpdateProp([In]

      int nPropID, [In, Optional, DefaultParameterValue(0)]

      int nUpdateFlags, [In, Optional, DefaultParameterValue(null), MarshalAs(UnmanagedType.Interface)]

      IUIX_PropHost pPropHost);
        /// <summary>
        /// FireAppPrefsChanged takes one enum flag index plus an optional cumulative bit set.
        /// FireAppPrefsChanged2 takes a whole bit set instead.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030058)]
        void FireAppPrefsChanged([In]

      PXV_AppPrefsChanges nFlagIndex, [In, Optional, DefaultParameterValue(null), MarshalAs(UnmanagedType.Interface)]

      IBitSet pCumulChangeFlags);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030059)]
        void FireAppPrefsChanged2([In, MarshalAs(UnmanagedType.Interface)]

      IBitSet pChangeFlags);
        /// <summary>
        /// Returns a HANDLE_T-aliased uint, the same type the dialog methods here take as
        /// hWndParent, so it can be passed straight to them.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003005A)]
        [return: ComAliasName("PDFXEdit.HANDLE_T")]
        uint GetDlgParentWindow([In, MarshalAs(UnmanagedType.Interface)]

      IPXC_Document pRDoc);
        /// <summary>
        /// The callback pAsyncDoCb is optional and defaults to null.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003005C)]
        void AsyncDo([In, MarshalAs(UnmanagedType.Interface)]

      IOperation pOp, [In, Optional, DefaultParameterValue(0u), ComAliasName("PDFXEdit.ULONG_T")]

      uint nOpExecFlags, [In, Optional, DefaultParameterValue(null), MarshalAs(UnmanagedType.Interface)]

      IPXV_AsyncDoCallback pAsyncDoCb);
        /// <summary>
        /// Neither parameter carries In, but by-value parameters marshal as input anyway.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003005D)]
        void FireCmdCustomizationEvent([MarshalAs(UnmanagedType.Interface)]

      IUIX_Obj pSource,

      int nFlags);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003005E)]
        void ShowCmdBar([In, MarshalAs(UnmanagedType.BStr)]

      string sBarID, [In]

      bool bShow);
        /// <summary>
        /// A bool return, like every bool parameter in this interface, marshals as a 2-byte
        /// VARIANT_BOOL in COM calls, not as a 4-byte Win32 BOOL.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003005F)]
        bool IsCmdBarVisible([In, MarshalAs(UnmanagedType.BStr)]

      string sBarID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030060)]
        void ShowCmdBar2([In]

      int nBarID, [In]

      bool bShow);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030061)]
        bool IsCmdBarVisible2([In]

      int nBarID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030062)]
        void ResetCmdCustomization([In, Optional, DefaultParameterValue(0)]

      int nFlags);
        /// <summary>
        /// bSilent defaults to false.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030064)]
        void ClearHistory([In, Optional, DefaultParameterValue(false)]

      bool bSilent);
        /// <summary>
        /// ModifyCoreDoc and ModifyDoc take the same modify enum. Their int count defaults to 1,
        /// the only int default here that is not 0 or 2.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030065)]
        void ModifyCoreDoc([In, MarshalAs(UnmanagedType.Interface)]

      IPXC_Document pCoreDoc, [In]

      PXC_DocModifyType nModType, [In, Optional, DefaultParameterValue(1)]

      int nModCount);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030066)]
        void ModifyDoc([In, MarshalAs(UnmanagedType.Interface)]

      IPXV_Document pDoc, [In]

      PXC_DocModifyType nModType, [In, Optional, DefaultParameterValue(1)]

      int nModCount);
        /// <summary>
        /// The callbacks object returned here is what CreateStdPresetsButton takes as pCallbacks.
        /// pCustomStorage defaults to null and nListStyle to 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030068)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_PresetsListCallbacks CreateStdPresetsCallbacks([In, MarshalAs(UnmanagedType.BStr)]

      string sPathToPresetsArr, [In, MarshalAs(UnmanagedType.Interface)]

      IPXV_PresetsIoCallbacks pCustomIoCallbacks, [In, Optional, DefaultParameterValue(null), MarshalAs(UnmanagedType.Interface)]

      ICab pCustomStorage, [In, Optional, DefaultParameterValue(0)]

      int nListStyle);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030069)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_PresetsButton CreateStdPresetsButton([In, MarshalAs(UnmanagedType.Interface)]

      IUIX_Obj pBtnObj, [In, MarshalAs(UnmanagedType.Interface)]

      IPXV_PresetsListCallbacks pCallbacks);
        /// <summary>
        /// Fills four out values for one unit. The two BSTR outs are converted to managed strings,
        /// and the marshaler frees the native copies.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003006B)]
        void GetMeasureUnitInfo([In]

      MeasureUnit nUnit, [MarshalAs(UnmanagedType.BStr), Out]
      out string sName, [MarshalAs(UnmanagedType.BStr), Out]
      out string sShortName, [Out]
      out double nPt2UnitCoef, [Out]
      out int nDispPrec);
        /// <summary>
        /// Uses C# `= value` defaults rather than Optional plus DefaultParameterValue. Both emit
        /// the same metadata, so callers may omit the last three arguments, while nMin and nMax are
        /// required.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003006C)]
        void SetupMeasureEditFilter([In, MarshalAs(UnmanagedType.Interface)]

      IUIX_NumEditFilter pEditFilter, [In]

      MeasureUnit nCurUnit, [In]

      double nMin, [In]

      double nMax, [In]

      double nAdvDispCoef = 1, [In]

      double nStep = 0, [In]

      bool bNegative = false);
        /// <summary>
        /// nFmtFlags defaults to 0; the unit enum goes across as its underlying integer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003006D)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string FormatMeasureValue([In]
      double nValueInPoints, [In]

      MeasureUnit nDestUnit, [In, Optional, DefaultParameterValue(0)]

      int nFmtFlags);
        /// <summary>
        /// nDispPrec defaults to 2. bKeepZeroTrailers and bAllowGrouping default to false.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003006E)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string FormatNumber([In]
      double nNum, [In, Optional, DefaultParameterValue(2)]

      int nDispPrec, [In, Optional, DefaultParameterValue(false)]

      bool bKeepZeroTrailers, [In, Optional, DefaultParameterValue(false)]

      bool bAllowGrouping);
        /// <summary>
        /// The double result cannot report a failed parse by itself, so read the out flag bOK. The
        /// other failure channel is a thrown exception. bSigned defaults to true.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003006F)]
        double Str2Number([In, MarshalAs(UnmanagedType.BStr)]

      string sStr, [In, Optional, DefaultParameterValue(true)]

      bool bSigned, [Out, Optional, DefaultParameterValue(false)]

      out bool bOK);
        /// <summary>
        /// The size is a 64-bit unsigned value; bShort defaults to false.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030070)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string FormatFileSize([In]
      ulong nSize, [In, Optional, DefaultParameterValue(false)]

      bool bShort);
        /// <summary>
        /// Passed by ref, so the current interface reference goes in, and whatever the callee
        /// stores is written back into the caller's variable.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030071)]
        void CreateMeasureUnitsConvTbl([MarshalAs(UnmanagedType.Interface)]
    ref IUIX_NumEditFilterConvTbl pConvTbl);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030072)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_PageSizeCtl CreatePageSizeCtl();
        /// <summary>
        /// pSrcRange defaults to null; pDlgDlg is required.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030073)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_RangeCtl CreateStdRangeCtl([In, MarshalAs(UnmanagedType.Interface)]

      IUIX_Obj pDlgDlg, [In, Optional, DefaultParameterValue(null), MarshalAs(UnmanagedType.Interface)]

      IRangeHelper pSrcRange);
        /// <summary>
        /// bLazy defaults to true.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030075)]
        void SyncronizeAllDocPanesLayouts([In, Optional, DefaultParameterValue(true)]

      bool bLazy);
        /// <summary>
        /// hWndParent is Optional with no DefaultParameterValue, so C# passes 0 when it is omitted.
        /// hErr is sent as an HRESULT. pNewFileName is an out interface, and the int result is
        /// returned separately.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030076)]
        int ShowCreateFileErrDlg([MarshalAs(UnmanagedType.Interface)]

      IAFS_Name pFileName, [MarshalAs(UnmanagedType.Error)]

      int hErr, [In, Optional, ComAliasName("PDFXEdit.HANDLE_T")]

      uint hWndParent, [In, Optional, DefaultParameterValue(0)]

      int nFlags, [Out, Optional, DefaultParameterValue(null), MarshalAs(UnmanagedType.Interface)]

      out IAFS_Name pNewFileName);
        /// <summary>
        /// pNewDocParams defaults to null; the new core document comes back as the return value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030077)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_Document NewCoreDoc([In, Optional, DefaultParameterValue(null), MarshalAs(UnmanagedType.Interface)]
      ICab pNewDocParams);
        /// <summary>
        /// pMemory is passed as a raw address with no marshaling, and cbMemory states its size. If
        /// the address points into managed memory, the caller must keep it pinned.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030078)]
        void SetReservedLowMemory(IntPtr pMemory, [ComAliasName("PDFXEdit.ULONG_PTR")]

      uint cbMemory);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6003007C)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_ImportConverter get_ImportConverter([In, ComAliasName("PDFXEdit.ULONG_T")]
      uint nIndex);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6003007E)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_ExportConverter get_ExportConverter([In, ComAliasName("PDFXEdit.ULONG_T")]
      uint nIndex);
        /// <summary>
        /// bFireEvent defaults to false. LockCmdCustomizationEvent and UnlockCmdCustomizationEvent,
        /// next, take no arguments, and nothing in this declaration pairs them.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003007F)]
        void SyncronizeCmdCustomization([In, MarshalAs(UnmanagedType.Interface)]

      IUIX_Obj pISource, [In]

      int nFlags, [In, Optional, DefaultParameterValue(false)]

      bool bFireEvent);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030080)]
        void LockCmdCustomizationEvent();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030081)]
        void UnlockCmdCustomizationEvent();
        /// <summary>
        /// Only sText is required. The int result carries the LONG_PTR alias.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030082)]
        [return: ComAliasName("PDFXEdit.LONG_PTR")]
        int ShowMsgBox([In, MarshalAs(UnmanagedType.BStr)]

      string sText, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)]

      string sTitle, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)]

      string sHeader, [In, Optional, DefaultParameterValue(0u), ComAliasName("PDFXEdit.HANDLE_T")]

      uint hWndParent, [In, Optional, DefaultParameterValue(0)]

      int nStyle);
        /// <summary>
        /// nOptionState is passed by ref with In and Out, so the caller's value goes in and the
        /// callee's value is copied back.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030083)]
        [return: ComAliasName("PDFXEdit.LONG_PTR")]
        int ShowMsgBoxWithOpt([In, MarshalAs(UnmanagedType.BStr)]

      string sText, [In, MarshalAs(UnmanagedType.BStr)]

      string sTitle, [In, MarshalAs(UnmanagedType.BStr)]

      string sHeader, [In, MarshalAs(UnmanagedType.BStr)]

      string sOptionText, [In, Out]

      ref int nOptionState, [In, Optional, DefaultParameterValue(0u), ComAliasName("PDFXEdit.HANDLE_T")]

      uint hWndParent, [In, Optional, DefaultParameterValue(0)]

      int nStyle);
        /// <summary>
        /// pConfig is sent by pointer as input. The option state, selected radio id and edit text
        /// all come back through out parameters, and the marshaler frees the returned BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030084)]
        [return: ComAliasName("PDFXEdit.LONG_PTR")]
        int ShowMsgBoxEx([In]
    ref UIX_MsgBoxConfig pConfig, [Out]
      out int pOptionState, [Out]

      out int pSelectedRadioID, [MarshalAs(UnmanagedType.BStr), Out]
      out string ppEditText);
        /// <summary>
        /// sPath is sent as a NUL-terminated UTF-16 pointer, while sFSName is a BSTR. bAllowAuth
        /// defaults to true and hWndParent to 0u.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030085)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IAFS_Name PathToName([In, MarshalAs(UnmanagedType.LPWStr)]

      string sPath, [In, Optional, DefaultParameterValue(false)]

      bool bDIPath, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)]

      string sFSName, [In, Optional, DefaultParameterValue(true)]

      bool bAllowAuth, [In, Optional, DefaultParameterValue(0u), ComAliasName("PDFXEdit.HANDLE_T")]
      uint hWndParent);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030086)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_UILanguages GetUILanguages();
        /// <summary>
        /// The language code is sent as LPWStr; GetCurrentUILang returns a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030087)]
        void SetCurrentUILang([In, MarshalAs(UnmanagedType.LPWStr)]

      string sLangCode);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030088)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetCurrentUILang();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030089)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetDefaultPrinter();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003008A)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IAFS_BindContext CreateStdBindContext();
        /// <summary>
        /// GetDocViewFromUIObj and GetMainViewFromUIObj share the same parameters.
        /// bGetActiveIfNotFound defaults to true in both.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003008B)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_DocumentView GetDocViewFromUIObj([In, MarshalAs(UnmanagedType.Interface)]

      IUIX_Obj pObj, [In, Optional, DefaultParameterValue(true)]

      bool bGetActiveIfNotFound);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003008C)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_MainView GetMainViewFromUIObj([In, MarshalAs(UnmanagedType.Interface)]

      IUIX_Obj pObj, [In, Optional, DefaultParameterValue(true)]

      bool bGetActiveIfNotFound);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003008D)]
        void RegisterSignatureProvider([In, MarshalAs(UnmanagedType.Interface)]

      IPXV_SignatureProvider pProvider);
        /// <summary>
        /// GetLocalStrID takes a string key and GetLocalStrID2 takes an int key, each returning a
        /// BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003008F)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetLocalStrID([In, MarshalAs(UnmanagedType.BStr)]
      string sStrID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030090)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetLocalStrID2([In]
      int nStrID);
        /// <summary>
        /// pDoc is an input reference, not ref, so the call cannot replace it. Any resulting
        /// document object reaches the caller only through the return value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030091)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_Document RevertDoc([In, MarshalAs(UnmanagedType.Interface)]

      IPXV_Document pDoc, [In, Optional, DefaultParameterValue(null), MarshalAs(UnmanagedType.Interface)]

      IAFS_File pNewTempData);
        /// <summary>
        /// The alias is sent as LPWStr and the expanded text returned as a BSTR. nFlags defaults to
        /// 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030092)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string ExpandOpenFileFilterAlias([In, MarshalAs(UnmanagedType.LPWStr)]

      string pFilterAlias, [In, Optional, DefaultParameterValue(0)]

      int nFlags);
        /// <summary>
        /// nStyle and nScrollStyle are 64-bit longs, so their defaults must be written 0L. pRect is
        /// sent by pointer as input, and bWindowed defaults to false.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030093)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_PagesPreviewCtl CreatePagesPreviewCtl([In, MarshalAs(UnmanagedType.Interface)]

      IUIX_Obj pParent, [In]

      ref tagRECT pRect, [In, MarshalAs(UnmanagedType.BStr)]

      string pID, [In, Optional, DefaultParameterValue(0L)]

      long nStyle, [In, Optional, DefaultParameterValue(0L)]

      long nScrollStyle, [In, Optional, DefaultParameterValue(false)]

      bool bWindowed);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030094)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_FileNamesProvider CreateFileNamesProvider();
        /// <summary>
        /// Returns the parameters as an ICab, while SetFormatConverterParams takes a CoAUX_Cab.
        /// bImport picks the import or export set in all three converter-parameter methods.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030095)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ICab GetFormatConverterParams([In]

      bool bImport, [In, MarshalAs(UnmanagedType.LPWStr)]

      string sConvID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030096)]
        void SetFormatConverterParams([In]

      bool bImport, [In, MarshalAs(UnmanagedType.LPWStr)]

      string pConvID, [In, MarshalAs(UnmanagedType.Interface)]

      CoAUX_Cab pNewParams);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030097)]
        int GetFormatConverterIndex([In]

      bool bImport, [In, MarshalAs(UnmanagedType.LPWStr)]

      string pConvID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030098)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_AttachList CreateAttachList();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030099)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_DocList CreateDocList();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003009A)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_MacroHelper CreateMacroHelper();
        /// <summary>
        /// The window is passed as a HANDLE_T-aliased uint, the same type GetDlgParentWindow
        /// returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003009B)]
        void SetMainWindow([In, ComAliasName("PDFXEdit.HANDLE_T")]

      uint hWndMain);
        /// <summary>
        /// Takes a bare IUnknown source like Init's pUserSettingsSrc. nFlags defaults to 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003009C)]
        void LoadUserSettings([In, MarshalAs(UnmanagedType.IUnknown)]

      object pUserSettingsSrc, [In, Optional, DefaultParameterValue(0)]

      int nFlags);
        /// <summary>
        /// Unlike ExecuteJS, this takes a core document and returns an IPXV_JSValue instead of
        /// filling an IString. All five parameters are required.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003009D)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_JSValue ExecuteJSEx([In, MarshalAs(UnmanagedType.Interface)]

      IPXC_Document pCoreDoc, [In, MarshalAs(UnmanagedType.LPWStr)]

      string sScript, [In]

      PXV_ActionTriggerClass nClass, [In]

      PXV_ActionTriggerSubclass nSubclass, [In, MarshalAs(UnmanagedType.IUnknown)]

      object pActionData);
        /// <summary>
        /// The bool result comes back as a VARIANT_BOOL. hWndParent and nFlags default to 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003009F)]
        bool EditImageFmtParams([In, MarshalAs(UnmanagedType.Interface)]

      IIXC_ImageFmtParams pFmtParams, [In, Optional, DefaultParameterValue(0u), ComAliasName("PDFXEdit.HANDLE_T")]

      uint hWndParent, [In, Optional, DefaultParameterValue(0)]

      int nFlags);
    }

}
