/*
 * Declares how managed code drives a document object that lives in the PDFXEdit COM library: no
 * member has a managed body, and the runtime forwards every call to the native object. The members
 * work in groups: view and tool access, selection handling, invalidation of pages, annotations and
 * bookmarks, change-event firing for annotations, bookmarks, form fields and contents,
 * modification tracking, and saving. Several operations run in a create-then-pass order, where a
 * factory method here returns an info object that the caller later hands back to a matching
 * invalidate or fire method. Because the interface is imported, its member order and signatures
 * must stay aligned with the native type library.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
	/// <summary>
	/// The Guid must equal the native interface identifier, because casting a runtime-callable
	/// wrapper to this type performs QueryInterface with it; a different value makes every such
	/// cast throw InvalidCastException. With ComImport, declaration order sets the vtable slots, so
	/// inserting, removing or reordering members shifts every later call onto the wrong native
	/// method.
	/// </summary>
	[Guid("A31C9941-4A55-43F6-87BC-0738234B5CAB")]
	[TypeLibType(4288)]
	[ComImport]
	public interface IPXV_Document
	{
		/// <summary>
		/// Read-only numeric identifier of the document, carried as a 32-bit unsigned value as the
		/// ULONG_T alias states.
		/// </summary>
		[DispId(1610743808)]
		[ComAliasName("PDFXEdit.ULONG_T")]
		uint ID
		{
			// InternalCall with the Runtime code type means the accessor has no IL body; the
			// runtime supplies it and routes the call through the COM wrapper, and the same
			// pattern holds for every member below.
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743808)]
			[return: ComAliasName("PDFXEdit.ULONG_T")]
			get;
		}

		/// <summary>
		/// When the flags are omitted, 0 is sent; the meaning of individual bits is decided by the
		/// native object, not by anything in this interface.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743809)]
		void CloseAllViews([In] [Optional] [DefaultParameterValue(0)] int nFlags);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743810)]
		void Close([In] [Optional] [DefaultParameterValue(0)] int nFlags);

		/// <summary>
		/// Exposes only a getter, so managed code can read this state but cannot set it through
		/// this interface.
		/// </summary>
		[DispId(1610743811)]
		bool DelayedClose
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743811)]
			get;
		}

		/// <summary>
		/// IndexerName publishes the indexer as a property named View to COM and to other
		/// languages, while C# callers write doc[i]. The index is unsigned, so an int index needs
		/// an explicit conversion. No managed range check exists; any bound check happens in the
		/// native object, and ViewsCount gives the count to iterate against.
		/// </summary>
		[IndexerName("View")]
		[DispId(1610743812)]
		IPXV_DocumentView this[[In] [ComAliasName("PDFXEdit.ULONG_T")] uint nIndex]
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743812)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		[DispId(1610743813)]
		[ComAliasName("PDFXEdit.ULONG_T")]
		uint ViewsCount
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743813)]
			[return: ComAliasName("PDFXEdit.ULONG_T")]
			get;
		}

		/// <summary>
		/// Returns an object from the IPXC_ interface family, the same family as the annotation,
		/// bookmark and form-field arguments taken by the Invalidate and Fire methods below.
		/// </summary>
		[DispId(1610743814)]
		IPXC_Document CoreDoc
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743814)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		[DispId(1610743815)]
		IEventServer EventServer
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743815)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		[DispId(1610743816)]
		IOperationHistory OperationHistory
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743816)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		/// <summary>
		/// The getter and setter share one DispId, as IDispatch property accessors do; the setter
		/// marshals the assigned selection as an interface pointer.
		/// </summary>
		[DispId(1610743817)]
		IPXV_DocSelection ActiveSel
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743817)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743817)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}

		[DispId(1610743819)]
		IPXV_DocSelectionHandler ActiveSelHandler
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743819)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		/// <summary>
		/// Takes a signed cluster id, matching the int ids used by RemoveSelCluster, GetSelCluster
		/// and FireSelChangedEvent.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743820)]
		void ActivateSel([In] int nSelClusterID);

		/// <summary>
		/// Both arguments are optional: omitting them sends -1 as the cluster id and false for
		/// bAnimated.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743821)]
		void RemoveSelCluster(
			[In] [Optional] [DefaultParameterValue(-1)] int nSelClusterID,
			[In] [Optional] [DefaultParameterValue(false)] bool bAnimated);

		/// <summary>
		/// GetSel takes an int while CreateStdSel takes a uint, so an id such as 3000000000 cannot
		/// reach GetSel without an unchecked cast, which turns it into -1294967296.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743822)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IPXV_DocSelection GetSel([In] int nSelID);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743823)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IPXV_DocSelection GetSelCluster([In] int nSelClusterID);

		/// <summary>
		/// Omitting the argument sends -1, the same default RemoveSelCluster uses.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743824)]
		void FireSelChangedEvent([In] [Optional] [DefaultParameterValue(-1)] int nSelClusterID);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743825)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IPXV_DocSelection CreateStdSel([In] [ComAliasName("PDFXEdit.ULONG_T")] uint nSelID);

		/// <summary>
		/// Readable and writable; the setter passes the new tool as an interface pointer, and
		/// LastActiveTool and LastActiveToolID below are read-only.
		/// </summary>
		[DispId(1610743826)]
		IPXV_Tool ActiveTool
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743826)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743826)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}

		[DispId(1610743828)]
		IPXV_Tool LastActiveTool
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743828)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		[DispId(1610743829)]
		int LastActiveToolID
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743829)]
			get;
		}

		/// <summary>
		/// Selects a tool by its int id rather than by an IPXV_Tool object, unlike the ActiveTool
		/// setter.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743830)]
		void ActivateTool([In] int nToolID);

		/// <summary>
		/// The callback object is handed to native code, so a managed implementation of
		/// IPXV_EnumViewsCallback is exposed through a COM-callable wrapper and called back from
		/// there during the enumeration.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743831)]
		void EnumViews([In] int nViewTypeID, [In] [MarshalAs(UnmanagedType.Interface)] IPXV_EnumViewsCallback pEnumCb);

		/// <summary>
		/// Factory for the IPXV_InvalidatePagesInfo type that InvalidatePages requires and that
		/// InvalidatePage, InvalidatePageRects, InvalidateAnnot and InvalidateAnnots accept as
		/// their optional last argument.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743832)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IPXV_InvalidatePagesInfo CreateInvPagesInfo();

		/// <summary>
		/// The info object is required; bInvalidateOCContexts is sent as false when omitted.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743833)]
		void InvalidatePages(
			[In] [MarshalAs(UnmanagedType.Interface)] IPXV_InvalidatePagesInfo pInvPagesInfo,
			[In] [Optional] [DefaultParameterValue(false)] bool bInvalidateOCContexts);

		/// <summary>
		/// Omitting the optional arguments sends flags 0 and a null info object.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743834)]
		void InvalidatePage(
			[In] [ComAliasName("PDFXEdit.ULONG_T")] uint nPageIndex,
			[In] [ComAliasName("PDFXEdit.ULONG_T")] [Optional] [DefaultParameterValue(0u)] uint nFlags,
			[In] [MarshalAs(UnmanagedType.Interface)] [Optional] [DefaultParameterValue(null)] IPXV_InvalidatePagesInfo pCumulInvInfo);

		/// <summary>
		/// Only a reference to one PXC_RectF crosses the boundary, together with nRectsCount, so
		/// the address of stRects is what the native side receives; the flags default to 0 and the
		/// info object to null.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743835)]
		void InvalidatePageRects(
			[In] [ComAliasName("PDFXEdit.ULONG_T")] uint nPageIndex,
			[In] ref PXC_RectF stRects,
			[In] [ComAliasName("PDFXEdit.ULONG_T")] uint nRectsCount,
			[In] [ComAliasName("PDFXEdit.ULONG_T")] [Optional] [DefaultParameterValue(0u)] uint nFlags,
			[In] [MarshalAs(UnmanagedType.Interface)] [Optional] [DefaultParameterValue(null)] IPXV_InvalidatePagesInfo pCumulInvInfo);

		/// <summary>
		/// Unlike the page methods, the flags default to 1 here and in InvalidateAnnots, so
		/// omitting them sends a different value than InvalidatePage does.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743836)]
		void InvalidateAnnot(
			[In] [MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot,
			[In] [ComAliasName("PDFXEdit.ULONG_T")] [Optional] [DefaultParameterValue(1u)] uint nFlags,
			[In] [MarshalAs(UnmanagedType.Interface)] [Optional] [DefaultParameterValue(null)] IPXV_InvalidatePagesInfo pCumulInvInfo);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743837)]
		void InvalidateAnnots(
			[In] [MarshalAs(UnmanagedType.Interface)] IPXV_AnnotsList pAnnotsList,
			[In] [ComAliasName("PDFXEdit.ULONG_T")] [Optional] [DefaultParameterValue(1u)] uint nFlags,
			[In] [MarshalAs(UnmanagedType.Interface)] [Optional] [DefaultParameterValue(null)] IPXV_InvalidatePagesInfo pCumulInvInfo);

		/// <summary>
		/// The Fire methods come in pairs: a plural form taking an IPXV_ list and a singular form
		/// taking one IPXC_ object, for changed, inserted and deleted annotations, and likewise for
		/// bookmarks below.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743838)]
		void FireAnnotsChangedEvent([In] [MarshalAs(UnmanagedType.Interface)] IPXV_AnnotsList pAnnots);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743839)]
		void FireAnnotChangedEvent([In] [MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743840)]
		void FireAnnotsInsertedEvent([In] [MarshalAs(UnmanagedType.Interface)] IPXV_AnnotsList pAnnots);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743841)]
		void FireAnnotInsertedEvent([In] [MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743842)]
		void FireAnnotsDeletedEvent([In] [MarshalAs(UnmanagedType.Interface)] IPXV_AnnotsList pAnnots);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743843)]
		void FireAnnotDeletedEvent([In] [MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743844)]
		void FireBookmarksChangedEvent([In] [MarshalAs(UnmanagedType.Interface)] IPXV_BookmList pBookmarks);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743845)]
		void FireBookmarkChangedEvent([In] [MarshalAs(UnmanagedType.Interface)] IPXC_Bookmark pBookmark);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743846)]
		void FireBookmarksInsertedEvent([In] [MarshalAs(UnmanagedType.Interface)] IPXV_BookmList pBookmarks);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743847)]
		void FireBookmarkInsertedEvent([In] [MarshalAs(UnmanagedType.Interface)] IPXC_Bookmark pBookmark);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743848)]
		void FireBookmarksDeletedEvent([In] [MarshalAs(UnmanagedType.Interface)] IPXV_BookmList pBookmarks);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743849)]
		void FireBookmarkDeletedEvent([In] [MarshalAs(UnmanagedType.Interface)] IPXC_Bookmark pBookmark);

		/// <summary>
		/// Factory for the IPXV_DocContentsChangesInfo type that FireContentsChangedEvent takes, so
		/// the info object is created here before that event is fired.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743850)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IPXV_DocContentsChangesInfo CreateContentsChangesInfo();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743851)]
		void FireContentsChangedEvent([In] [MarshalAs(UnmanagedType.Interface)] IPXV_DocContentsChangesInfo pChangesInfo);

		/// <summary>
		/// The BSTR result is converted by the marshaller into a managed string. With both optional
		/// arguments omitted, GetPlainText(3) sends page index 3, first character 0 and a count of
		/// 4294967295, which is uint.MaxValue.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743852)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string GetPlainText(
			[In] [ComAliasName("PDFXEdit.ULONG_T")] uint nPageIndex,
			[In] [ComAliasName("PDFXEdit.ULONG_T")] [Optional] [DefaultParameterValue(0u)] uint nFirstCharIndex,
			[In] [ComAliasName("PDFXEdit.ULONG_T")] [Optional] [DefaultParameterValue(4294967295u)] uint nCharsCount);

		/// <summary>
		/// Readable and writable, alongside SetModified, which also takes a level, and the
		/// read-only ModificationLevel below.
		/// </summary>
		[DispId(1610743853)]
		bool Modified
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743853)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743853)]
			[param: In]
			set;
		}

		/// <summary>
		/// Omitting nLevel sends 1.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743855)]
		void SetModified(
			[In] bool bModified,
			[In] [ComAliasName("PDFXEdit.ULONG_T")] [Optional] [DefaultParameterValue(1u)] uint nLevel);

		[DispId(1610743856)]
		int ModificationLevel
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743856)]
			get;
		}

		/// <summary>
		/// Readable and writable as a plain int; this interface does not restrict which values may
		/// be set.
		/// </summary>
		[DispId(1610743857)]
		int PagesViewRotation
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743857)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743857)]
			[param: In]
			set;
		}

		/// <summary>
		/// Returns the same IPXV_DocumentView type as the View indexer, but has no setter.
		/// </summary>
		[DispId(1610743859)]
		IPXV_DocumentView ActiveView
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743859)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		[DispId(1610743860)]
		bool PrivateMode
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743860)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743860)]
			[param: In]
			set;
		}

		/// <summary>
		/// bUpdate defaults to true here and in InvalidateBookmark, unlike the false default of the
		/// flag in InvalidatePages.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743862)]
		void InvalidateBookmarks(
			[In] [MarshalAs(UnmanagedType.Interface)] IPXV_BookmList pBookmarks,
			[In] [Optional] [DefaultParameterValue(true)] bool bUpdate);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743863)]
		void InvalidateBookmark(
			[In] [MarshalAs(UnmanagedType.Interface)] IPXC_Bookmark pBookmark,
			[In] [Optional] [DefaultParameterValue(true)] bool bUpdate);

		/// <summary>
		/// The returned highlighter is the object RemoveHighlighter expects, so callers keep this
		/// reference in order to remove it later.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743864)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IPXV_DocHighlighter AddNewHighlighter([In] PXV_DocHighlightType nType);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743865)]
		void RemoveHighlighter([In] [MarshalAs(UnmanagedType.Interface)] IPXV_DocHighlighter pHighlighter);

		/// <summary>
		/// Every parameter is optional. pDest carries IUnknownConstant, so an omitted destination
		/// is sent as a null IUnknown; the interface arguments default to null, nFlags to 0 and
		/// hWndParent to 0, the parent window handle being carried as a 32-bit unsigned value.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743866)]
		void Save(
			[In] [Optional] [MarshalAs(UnmanagedType.IUnknown)] [IUnknownConstant] object pDest,
			[In] [Optional] [DefaultParameterValue(0)] int nFlags,
			[In] [MarshalAs(UnmanagedType.Interface)] [Optional] [DefaultParameterValue(null)] IProgressMon pProgress,
			[In] [MarshalAs(UnmanagedType.Interface)] [Optional] [DefaultParameterValue(null)] IPXV_ExportConverter pDestConv,
			[In] [MarshalAs(UnmanagedType.Interface)] [Optional] [DefaultParameterValue(null)] ICab pDestConvParams,
			[In] [MarshalAs(UnmanagedType.Interface)] [Optional] [DefaultParameterValue(null)] IAFS_FileSys pDestFS,
			[In] [MarshalAs(UnmanagedType.Interface)] [Optional] [DefaultParameterValue(null)] ICab pAdvancedParams,
			[In] [ComAliasName("PDFXEdit.HANDLE_T")] [Optional] [DefaultParameterValue(0u)] uint hWndParent);

		/// <summary>
		/// Omitting the argument sends true; InFullScreen reads the resulting state.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743867)]
		void ShowFullScreen([In] [Optional] [DefaultParameterValue(true)] bool bShow);

		[DispId(1610743868)]
		bool InFullScreen
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743868)]
			get;
		}

		/// <summary>
		/// Takes the print operation as an IOperation interface pointer.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743869)]
		void LoadPrintParamsFromDocProps([In] [MarshalAs(UnmanagedType.Interface)] IOperation pPrintOperation);

		/// <summary>
		/// Registration is keyed by stage and callback, with flags defaulting to 0; the same
		/// callback object must be kept for the Unregister calls below.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743870)]
		void RegisterPagesViewDrawCallback(
			[In] PXV_PagesViewDrawStage nStage,
			[In] [MarshalAs(UnmanagedType.Interface)] IPXV_PagesViewDrawCallback pCallback,
			[In] [Optional] [DefaultParameterValue(0u)] uint nFlags);

		/// <summary>
		/// Unregistration by stage and callback, matching a registration made with the same pair.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743871)]
		void UnregisterPagesViewDrawCallback(
			[In] PXV_PagesViewDrawStage nStage,
			[In] [MarshalAs(UnmanagedType.Interface)] IPXV_PagesViewDrawCallback pCallback);

		/// <summary>
		/// Takes only the callback and no stage, unlike UnregisterPagesViewDrawCallback.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743872)]
		void UnregisterPagesViewDrawCallback2([In] [MarshalAs(UnmanagedType.Interface)] IPXV_PagesViewDrawCallback pCallback);

		/// <summary>
		/// Form-field events follow the same plural list and singular object pattern as the
		/// annotation and bookmark events.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743873)]
		void FireFieldsChangedEvent([In] [MarshalAs(UnmanagedType.Interface)] IPXV_FormFieldsList pFields);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743874)]
		void FireFieldChangedEvent([In] [MarshalAs(UnmanagedType.Interface)] IPXC_FormField pField);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743875)]
		void FireFieldsInsertedEvent([In] [MarshalAs(UnmanagedType.Interface)] IPXV_FormFieldsList pFields);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743876)]
		void FireFieldInsertedEvent([In] [MarshalAs(UnmanagedType.Interface)] IPXC_FormField pField);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743877)]
		void FireFieldsDeletedEvent([In] [MarshalAs(UnmanagedType.Interface)] IPXV_FormFieldsList pFields);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743878)]
		void FireFieldDeletedEvent([In] [MarshalAs(UnmanagedType.Interface)] IPXC_FormField pField);

		[DispId(1610743879)]
		IPXV_DocInfoBar InfoBar
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743879)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		/// <summary>
		/// Returns the same IPXV_Document type, so calls on this interface can be chained through
		/// Parent.
		/// </summary>
		[DispId(1610743880)]
		IPXV_Document Parent
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743880)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		/// <summary>
		/// Takes no arguments and returns nothing, so its outcome is visible only through the
		/// document's own state.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743881)]
		void DiscardPDFACompilance();

		/// <summary>
		/// Returns an IAFS_Name, from the same IAFS_ family as the file-system argument of Save.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743882)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IAFS_Name GetDestFolderForSaveAs();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743883)]
		void StartEditAnnotText([In] [MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot);

		/// <summary>
		/// Both indices are unsigned and required, with no defaults.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743884)]
		void StartEditPageText(
			[In] [ComAliasName("PDFXEdit.ULONG_T")] uint nPageIndex,
			[In] [ComAliasName("PDFXEdit.ULONG_T")] uint nTextBlockIndex);

		/// <summary>
		/// Read-only; the editor object is returned as an interface pointer.
		/// </summary>
		[DispId(1610743885)]
		IPXV_TextEditor ActiveTextEditor
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743885)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
	}
}
