// Stand-in for PDF-XChange Editor's instance object (the coclass behind PXV_Inst). There is no COM
// here, so `New PDFXEdit.PXV_Inst` makes this managed object. What the suite does with it is done for
// real where a served package can: a PDF's pages are counted and pages of another PDF are inserted
// ("op.document.insertPages") through PDFsharp (StandIns.cs). The editor's other operations (OCR,
// optimising, export to images) and plugins are native PDF-XChange code that does not exist here:
// they raise a COMException, as the component does for an unknown operation.
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
    [ClassInterface(ClassInterfaceType.None)]
    public class PXV_InstStandIn : PXV_Inst
    {
        internal string LicenseKey;
        private readonly Dictionary<string, int> ids = new Dictionary<string, int>(StringComparer.Ordinal);
        private readonly List<string> names = new List<string>();

        // The component's own operations are known by name from the start, as in the editor.
        private static readonly string[] builtIn = { "op.document.insertPages", "op.document.OCRPages", "op.document.optimize", "op.document.exportToImages", "op.imagesToDoc" };

        public PXV_InstStandIn() { foreach (var n in builtIn) ((IPXV_Inst)this).Str2ID(n, true); }

        internal static Exception NotDone() { return StandIn.NotDone("IPXV_Inst"); }

        IString IPXV_Inst.CreateString(string sInitial) { return StandIn.Make<IString>(new StringHandler { Value = sInitial ?? "" }); }

        /// <summary>
        /// Only the licence key is kept. The context, the settings and history sources, the flags
        /// and the reserved argument are ignored, whereas the editor's Init sets the SDK up from
        /// them.
        /// </summary>
        void IPXV_Inst.Init(object pCtx, string pLicKey, object pUserSettingsSrc, object pHistorySrc, object pHistoryThumbsSrc, int nFlags, object pReserved) { LicenseKey = pLicKey; }

        /// <summary>
        /// Does nothing here, while the editor's Shutdown releases the SDK instance.
        /// </summary>
        void IPXV_Inst.Shutdown(int nFlags) { }

        object IPXV_Inst.GetExtension(string sName)
        {
            switch ((sName ?? "").ToUpperInvariant())
            {
                case "PXC": return StandIn.Make<IPXC_Inst>(new PxcInstHandler());
                case "AFS": return StandIn.Make<IAFS_Inst>(new AfsInstHandler());
                case "AUX": return StandIn.Make<IAUX_Inst>(new AuxInstHandler());
                // The handler here is a bare object, so every call on the returned image extension
                // raises the not-done COMException, unlike the editor's working IXC extension.
                case "IXC": return StandIn.Make<IIXC_Inst>(new object());
                default: throw new COMException("No extension named " + sName + ".", unchecked((int)0x80004002));
            }
        }

        /// <summary>
        /// Both plugin-loading brackets do nothing here.
        /// </summary>
        void IPXV_Inst.StartLoadingPlugins() { }
        void IPXV_Inst.FinishLoadingPlugins() { }

        /// <summary>
        /// Even an existing file is refused, because no plugin is ever loaded by this stub, whereas
        /// the editor loads the plugin from the file.
        /// </summary>
        void IPXV_Inst.AddPluginFromFile(string sFileName)
        {
            if (!File.Exists(sFileName)) throw new COMException("Plugin file not found: " + sFileName, unchecked((int)0x80070002));
            throw new COMException("PDF-XChange plugins are native code; the stand-in loads none.", unchecked((int)0x80004001));
        }

        /// <summary>
        /// IDs are handed out from 0x1001 upward in order of first request, so the five built-in
        /// names get 0x1001 to 0x1005. A null name is stored as the empty string, and an unknown
        /// name looked up without adding gives 0. These numbers mean something only to this
        /// instance's CreateOp.
        /// </summary>
        int IPXV_Inst.Str2ID(string sStr, bool bAddIfNotExists)
        {
            int id;
            if (ids.TryGetValue(sStr ?? "", out id)) return id;
            if (!bAddIfNotExists) return 0;
            names.Add(sStr ?? ""); id = 0x1000 + names.Count; ids[sStr ?? ""] = id;
            return id;
        }

        /// <summary>
        /// Any ID from this instance's map yields an operation object, even one made for a name
        /// that is not an operation. Only "op.document.insertPages" then does work on Do; the OCR,
        /// optimise and export operations that the editor runs raise the not-done COMException.
        /// </summary>
        IOperation IPXV_Inst.CreateOp(int nOpID)
        {
            int i = nOpID - 0x1001;
            if (i < 0 || i >= names.Count) throw new COMException("Unknown operation.", unchecked((int)0x80070057));
            return StandIn.Make<IOperation>(new OperationHandler(names[i]));
        }

        void IPXV_Inst.ClearHistory(bool bSilent) { }

        // ---- members of the instance that the suite does not call ----
        void IPXV_Inst.SaveUserSettings(object pUserSettingsDest, int nFlags) { throw NotDone(); }
        void IPXV_Inst.CreateNewMainFrm(uint hWndParent, ref tagRECT stPos, int nCreateFlags, out IPXV_MainFrame pMainFrm) { throw NotDone(); }
        IPXV_Document IPXV_Inst.FindDocByID(uint nDocID) { throw NotDone(); }
        IPXV_Document IPXV_Inst.FindDocByCoreDoc(IPXC_Document pCoreDoc) { throw NotDone(); }
        IPXV_Document IPXV_Inst.FindDocBySrcFile(IAFS_File pSrcFile) { throw NotDone(); }
        IPXV_Document IPXV_Inst.FindDocBySrcFileName(IAFS_Name pSrcFileName) { throw NotDone(); }
        IPXV_Document IPXV_Inst.FindDocBySrcFileName2(string sSrcFileName, bool bDIPath) { throw NotDone(); }
        void IPXV_Inst.RegisterExtension(string sName, object pExtension) { throw NotDone(); }
        void IPXV_Inst.AddPlugin(IPXV_Plugin pPlugin) { throw NotDone(); }
        void IPXV_Inst.RegisterActionHandler(IPXV_ActionHandler pHandler) { throw NotDone(); }
        IPXV_ActionHandler IPXV_Inst.GetHandlerForAction(uint nActionType) { throw NotDone(); }
        void IPXV_Inst.RegisterViewCreator(IPXV_ViewCreator pViewCreator) { throw NotDone(); }
        void IPXV_Inst.UnregisterViewCreator(IPXV_ViewCreator pViewCreator) { throw NotDone(); }
        string IPXV_Inst.GetStdFolder(PXV_StdFolderID nFolderID, bool bUser, bool bCreateIfNotExists) { throw NotDone(); }
        void IPXV_Inst.SetStdFolder(PXV_StdFolderID nFolderID, string sFolderPath, bool bUser) { throw NotDone(); }
        void IPXV_Inst.AddDefaultTranslationData(IStream pDefaultTranslationXml) { throw NotDone(); }
        string IPXV_Inst.GetLocalStr(string sStrID) { throw NotDone(); }
        string IPXV_Inst.GetLocalStr2(int nStrID) { throw NotDone(); }
        string IPXV_Inst.ID2Str(int nID) { throw NotDone(); }
        CoAUX_Cab IPXV_Inst.GetPluginSettings(IPXV_Plugin pPlugin, bool bCreateIfNotExists) { throw NotDone(); }
        IPXV_OpenFilesDlgRes IPXV_Inst.ShowOpenFilesDlg(string pFileFilters, string pInitialFolderName, bool bAllowMult, string pDlgTitle, uint hWndParent, bool bShowHidden, int nFilterIndex) { throw NotDone(); }
        IPXV_SaveFileDlgRes IPXV_Inst.ShowSaveFileDlg(string pFileFilters, string pInitialFolderName, string pInitialFileName, string pDefaultExt, string pDlgTitle, uint hWndParent, bool bOverwritePrompt, bool bShowHidden, int nFilterIndex) { throw NotDone(); }
        IAFS_Name IPXV_Inst.ShowSelectFolderDlg(string pInitialFolderName, string pDlgTitle, uint hWndParent, bool bCanAddNew) { throw NotDone(); }
        string IPXV_Inst.GetTextFromHRes(int hRes, bool bShort) { throw NotDone(); }
        void IPXV_Inst.RegisterTool(IPXV_Tool pTool) { throw NotDone(); }
        IPXV_Tool IPXV_Inst.GetTool(int nTooID) { throw NotDone(); }
        int IPXV_Inst.StartTimer(IPXV_TimerHandler pTimerHandler, uint nElapse, uint nFlags) { throw NotDone(); }
        void IPXV_Inst.RestartTimer(int nTimerID, uint nNewElapse) { throw NotDone(); }
        void IPXV_Inst.StopTimer(int nTimerID) { throw NotDone(); }
        void IPXV_Inst.StopAllTimers(IPXV_TimerHandler pTimerHandler) { throw NotDone(); }
        void IPXV_Inst.PerformActions(IPXV_Document pDoc, IPXC_ActionsList pAList, PXV_ActionTriggerClass nClass, PXV_ActionTriggerSubclass nSubclass, object pActionData) { throw NotDone(); }
        IPXC_ActionsList IPXV_Inst.ShowEditActionListDlg(IPXC_Document pDoc, IPXC_ActionsList pActions, uint hWndParent) { throw NotDone(); }
        void IPXV_Inst.ExecuteJS(IPXV_Document pDoc, string sScript, PXV_ActionTriggerClass nClass, PXV_ActionTriggerSubclass nSubclass, object pActionData, IString pResult) { throw NotDone(); }
        void IPXV_Inst.ShowChooseFontDlg(IPXC_Document pIDoc, CoAUX_Cab pFontParams) { throw NotDone(); }
        IPXV_AnnotHandler IPXV_Inst.GetAnnotHandler(IPXC_Annotation pAnnot) { throw NotDone(); }
        void IPXV_Inst.RegisterImportConverter(IPXV_ImportConverter pConverter) { throw NotDone(); }
        void IPXV_Inst.RegisterExportConverter(IPXV_ExportConverter pConverter) { throw NotDone(); }
        void IPXV_Inst.ThreadSafeCall(IPXV_ThreadSafeCallback pCb, bool bWaitWithMsgLoop) { throw NotDone(); }
        void IPXV_Inst.RegisterDocSelectionHandler(IPXV_DocSelectionHandler pSelHandler) { throw NotDone(); }
        void IPXV_Inst.UnregisterDocSelectionHandler(IPXV_DocSelectionHandler pSelHandler) { throw NotDone(); }
        IPXV_DocSelectionHandler IPXV_Inst.GetDocSelectionHandler(IPXV_Document pDoc, IPXV_DocSelection pDocSel) { throw NotDone(); }
        void IPXV_Inst.UpdateProps(bool bLazy, bool bFull) { throw NotDone(); }
        IUniqueStrings IPXV_Inst.GetPrinters() { throw NotDone(); }
        IPXV_BookmList IPXV_Inst.CreateBookmList() { throw NotDone(); }
        IPXV_AnnotsList IPXV_Inst.CreateAnnotsList() { throw NotDone(); }
        ICab IPXV_Inst.CreateOpenDocParams() { throw NotDone(); }
        void IPXV_Inst.SaveHistory(object pHistoryDest, object pHistoryThumbsDest, int nFlags) { throw NotDone(); }
        void IPXV_Inst.AsyncDoAndWaitForFinish(IOperation pOp, uint nOpExecFlags) { throw NotDone(); }
        void IPXV_Inst.RegisterOpCreator(IPXV_OperationsCreator pOpCreator) { throw NotDone(); }
        void IPXV_Inst.UnregisterOpCreator(IPXV_OperationsCreator pOpCreator) { throw NotDone(); }
        void IPXV_Inst.ExecUICmd(string sCmdID, IUIX_Obj pOwner) { throw NotDone(); }
        void IPXV_Inst.ExecUICmd2(int nCmdID, IUIX_Obj pOwner) { throw NotDone(); }
        void IPXV_Inst.UpdateProp(int nPropID, int nUpdateFlags, IUIX_PropHost pPropHost) { throw NotDone(); }
        void IPXV_Inst.FireAppPrefsChanged(PXV_AppPrefsChanges nFlagIndex, IBitSet pCumulChangeFlags) { throw NotDone(); }
        void IPXV_Inst.FireAppPrefsChanged2(IBitSet pChangeFlags) { throw NotDone(); }
        uint IPXV_Inst.GetDlgParentWindow(IPXC_Document pRDoc) { throw NotDone(); }
        void IPXV_Inst.AsyncDo(IOperation pOp, uint nOpExecFlags, IPXV_AsyncDoCallback pAsyncDoCb) { throw NotDone(); }
        void IPXV_Inst.FireCmdCustomizationEvent(IUIX_Obj pSource, int nFlags) { throw NotDone(); }
        void IPXV_Inst.ShowCmdBar(string sBarID, bool bShow) { throw NotDone(); }
        bool IPXV_Inst.IsCmdBarVisible(string sBarID) { throw NotDone(); }
        void IPXV_Inst.ShowCmdBar2(int nBarID, bool bShow) { throw NotDone(); }
        bool IPXV_Inst.IsCmdBarVisible2(int nBarID) { throw NotDone(); }
        void IPXV_Inst.ResetCmdCustomization(int nFlags) { throw NotDone(); }
        void IPXV_Inst.ModifyCoreDoc(IPXC_Document pCoreDoc, PXC_DocModifyType nModType, int nModCount) { throw NotDone(); }
        void IPXV_Inst.ModifyDoc(IPXV_Document pDoc, PXC_DocModifyType nModType, int nModCount) { throw NotDone(); }
        IPXV_PresetsListCallbacks IPXV_Inst.CreateStdPresetsCallbacks(string sPathToPresetsArr, IPXV_PresetsIoCallbacks pCustomIoCallbacks, ICab pCustomStorage, int nListStyle) { throw NotDone(); }
        IPXV_PresetsButton IPXV_Inst.CreateStdPresetsButton(IUIX_Obj pBtnObj, IPXV_PresetsListCallbacks pCallbacks) { throw NotDone(); }
        void IPXV_Inst.GetMeasureUnitInfo(MeasureUnit nUnit, out string sName, out string sShortName, out double nPt2UnitCoef, out int nDispPrec) { throw NotDone(); }
        void IPXV_Inst.SetupMeasureEditFilter(IUIX_NumEditFilter pEditFilter, MeasureUnit nCurUnit, double nMin, double nMax, double nAdvDispCoef, double nStep, bool bNegative) { throw NotDone(); }
        string IPXV_Inst.FormatMeasureValue(double nValueInPoints, MeasureUnit nDestUnit, int nFmtFlags) { throw NotDone(); }
        string IPXV_Inst.FormatNumber(double nNum, int nDispPrec, bool bKeepZeroTrailers, bool bAllowGrouping) { throw NotDone(); }
        double IPXV_Inst.Str2Number(string sStr, bool bSigned, out bool bOK) { throw NotDone(); }
        string IPXV_Inst.FormatFileSize(ulong nSize, bool bShort) { throw NotDone(); }
        void IPXV_Inst.CreateMeasureUnitsConvTbl(ref IUIX_NumEditFilterConvTbl pConvTbl) { throw NotDone(); }
        IPXV_PageSizeCtl IPXV_Inst.CreatePageSizeCtl() { throw NotDone(); }
        IPXV_RangeCtl IPXV_Inst.CreateStdRangeCtl(IUIX_Obj pDlgDlg, IRangeHelper pSrcRange) { throw NotDone(); }
        void IPXV_Inst.SyncronizeAllDocPanesLayouts(bool bLazy) { throw NotDone(); }
        int IPXV_Inst.ShowCreateFileErrDlg(IAFS_Name pFileName, int hErr, uint hWndParent, int nFlags, out IAFS_Name pNewFileName) { throw NotDone(); }
        IPXC_Document IPXV_Inst.NewCoreDoc(ICab pNewDocParams) { throw NotDone(); }
        void IPXV_Inst.SetReservedLowMemory(global::System.IntPtr pMemory, uint cbMemory) { throw NotDone(); }
        void IPXV_Inst.SyncronizeCmdCustomization(IUIX_Obj pISource, int nFlags, bool bFireEvent) { throw NotDone(); }
        void IPXV_Inst.LockCmdCustomizationEvent() { throw NotDone(); }
        void IPXV_Inst.UnlockCmdCustomizationEvent() { throw NotDone(); }
        int IPXV_Inst.ShowMsgBox(string sText, string sTitle, string sHeader, uint hWndParent, int nStyle) { throw NotDone(); }
        int IPXV_Inst.ShowMsgBoxWithOpt(string sText, string sTitle, string sHeader, string sOptionText, ref int nOptionState, uint hWndParent, int nStyle) { throw NotDone(); }
        int IPXV_Inst.ShowMsgBoxEx(ref UIX_MsgBoxConfig pConfig, out int pOptionState, out int pSelectedRadioID, out string ppEditText) { throw NotDone(); }
        IAFS_Name IPXV_Inst.PathToName(string sPath, bool bDIPath, string sFSName, bool bAllowAuth, uint hWndParent) { throw NotDone(); }
        IPXV_UILanguages IPXV_Inst.GetUILanguages() { throw NotDone(); }
        void IPXV_Inst.SetCurrentUILang(string sLangCode) { throw NotDone(); }
        string IPXV_Inst.GetCurrentUILang() { throw NotDone(); }
        string IPXV_Inst.GetDefaultPrinter() { throw NotDone(); }
        IAFS_BindContext IPXV_Inst.CreateStdBindContext() { throw NotDone(); }
        IPXV_DocumentView IPXV_Inst.GetDocViewFromUIObj(IUIX_Obj pObj, bool bGetActiveIfNotFound) { throw NotDone(); }
        IPXV_MainView IPXV_Inst.GetMainViewFromUIObj(IUIX_Obj pObj, bool bGetActiveIfNotFound) { throw NotDone(); }
        void IPXV_Inst.RegisterSignatureProvider(IPXV_SignatureProvider pProvider) { throw NotDone(); }
        string IPXV_Inst.GetLocalStrID(string sStrID) { throw NotDone(); }
        string IPXV_Inst.GetLocalStrID2(int nStrID) { throw NotDone(); }
        IPXV_Document IPXV_Inst.RevertDoc(IPXV_Document pDoc, IAFS_File pNewTempData) { throw NotDone(); }
        string IPXV_Inst.ExpandOpenFileFilterAlias(string pFilterAlias, int nFlags) { throw NotDone(); }
        IPXV_PagesPreviewCtl IPXV_Inst.CreatePagesPreviewCtl(IUIX_Obj pParent, ref tagRECT pRect, string pID, long nStyle, long nScrollStyle, bool bWindowed) { throw NotDone(); }
        IPXV_FileNamesProvider IPXV_Inst.CreateFileNamesProvider() { throw NotDone(); }
        ICab IPXV_Inst.GetFormatConverterParams(bool bImport, string sConvID) { throw NotDone(); }
        void IPXV_Inst.SetFormatConverterParams(bool bImport, string pConvID, CoAUX_Cab pNewParams) { throw NotDone(); }
        int IPXV_Inst.GetFormatConverterIndex(bool bImport, string pConvID) { throw NotDone(); }
        IPXV_AttachList IPXV_Inst.CreateAttachList() { throw NotDone(); }
        IPXV_DocList IPXV_Inst.CreateDocList() { throw NotDone(); }
        IPXV_MacroHelper IPXV_Inst.CreateMacroHelper() { throw NotDone(); }
        void IPXV_Inst.SetMainWindow(uint hWndMain) { throw NotDone(); }
        void IPXV_Inst.LoadUserSettings(object pUserSettingsSrc, int nFlags) { throw NotDone(); }
        IPXV_JSValue IPXV_Inst.ExecuteJSEx(IPXC_Document pCoreDoc, string sScript, PXV_ActionTriggerClass nClass, PXV_ActionTriggerSubclass nSubclass, object pActionData) { throw NotDone(); }
        bool IPXV_Inst.EditImageFmtParams(IIXC_ImageFmtParams pFmtParams, uint hWndParent, int nFlags) { throw NotDone(); }
        IPXV_Document IPXV_Inst.get_Doc(uint nIndex) { throw NotDone(); }
        IPXV_ActionHandler IPXV_Inst.get_ActionHandler(uint nActionType) { throw NotDone(); }
        IPXV_ImportConverter IPXV_Inst.get_ImportConverter(uint nIndex) { throw NotDone(); }
        IPXV_ExportConverter IPXV_Inst.get_ExportConverter(uint nIndex) { throw NotDone(); }
    }
}
