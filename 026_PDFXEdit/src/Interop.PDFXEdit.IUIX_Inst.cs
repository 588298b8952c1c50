/*
 * Declares the managed view of a COM interface that builds UI objects (images, icons, fonts,
 * colours, controls, command bars, property sheets, brushes, pens and drawing helpers), shows
 * popups and message boxes, handles cursors and drag-and-drop, and exposes shared settings through
 * properties. No member has a managed body: every method and accessor is marked InternalCall with
 * runtime code type, so the runtime forwards each call to the COM object behind the interface.
 * Strings go across as BSTR unless marked otherwise, and interface arguments go across as
 * interface or IUnknown pointers. Most control factories take a parent IUIX_Obj and a tagRECT, so
 * a caller obtains a parent before creating children. Style values travel as 64-bit longs, and
 * MakeObjStyle and CrackObjStyle have mirrored signatures for building and splitting them.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
	/// <summary>
	/// The Guid is the interface identity the runtime asks the COM object for when it is cast to
	/// this type, so changing it makes the cast fail. Because the interface is ComImport, the order
	/// of the members below fixes their vtable slots, so reordering, inserting or removing a member
	/// sends calls to the wrong slot.
	/// </summary>
	[ComImport]
	[TypeLibType(4288)]
	[ComConversionLoss]
	[Guid("D5CABA2F-B413-4C6F-94B6-0B573AFD07EB")]
	public interface IUIX_Inst
	{
		/// <summary>
		/// This is a read-write property whose getter and setter share one DispId. After each
		/// read-write property in this interface, the next member's DispId is two higher rather
		/// than one.
		/// </summary>
		[DispId(1610743808)]
		IUIX_Theme Theme
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743808)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			// The setter passes the theme inward only, as an interface pointer.
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743808)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}

		/// <summary>
		/// SpellChecker holds a callbacks interface that the caller supplies and can read back. It
		/// follows the same shared-DispId pattern as Theme.
		/// </summary>
		[DispId(1610743810)]
		ISpellCheckCallbacks SpellChecker
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743810)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743810)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}

		/// <summary>
		/// ContextHelpHandler is a read-write slot for a caller-supplied handler interface. A null
		/// value is passed through as a null interface pointer, with no managed check.
		/// </summary>
		[DispId(1610743812)]
		IUIX_ContextHelpHandler ContextHelpHandler
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743812)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743812)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}

		/// <summary>
		/// LoadTheme returns the same IUIX_Theme type that the Theme setter accepts, so its result
		/// can be assigned there. The path arrives as an IAFS_Name, and the product ID and version
		/// bounds arrive as three separate BSTRs. The monitor argument is an interface pointer that
		/// the COM side can call back into.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743814)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_Theme LoadTheme([In] [MarshalAs(UnmanagedType.Interface)] IAFS_Name pPathName, [In] [MarshalAs(UnmanagedType.BStr)] string sProductID, [In] [MarshalAs(UnmanagedType.BStr)] string sMinVersion, [In] [MarshalAs(UnmanagedType.BStr)] string sMaxVersion, [In] [MarshalAs(UnmanagedType.Interface)] IUIX_ThemeLoadMonitor pLoadMon);

		/// <summary>
		/// Width and height are plain ints. No managed check runs before the call, so zero or
		/// negative sizes reach the COM side unchanged.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743815)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_ImageData CreateNewImage([In] int nWidth, [In] int nHeight);

		/// <summary>
		/// This is the first of four image loaders that all return IUIX_ImageData. They differ only
		/// in the source: an IAFS_File here, then a file-name BSTR, an IMemBlock and an IStream.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743816)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_ImageData CreateImageFromFile([In] [MarshalAs(UnmanagedType.Interface)] IAFS_File pSource);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743817)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_ImageData CreateImageFromFile2([In] [MarshalAs(UnmanagedType.BStr)] string sSourceFileName);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743818)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_ImageData CreateImageFromMemBlock([In] [MarshalAs(UnmanagedType.Interface)] IMemBlock pMemBlock);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743819)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_ImageData CreateImageFromIStream([In] [MarshalAs(UnmanagedType.Interface)] IStream pStream);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743820)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_Icon CreateNewIcon();

		/// <summary>
		/// The icon handle is typed as the PDFXEdit.HANDLE_T alias and marshaled as a 32-bit uint.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743821)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_Icon CreateIconFromHandle([In] [ComAliasName("PDFXEdit.HANDLE_T")] uint hIcon);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743822)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_Icon CreateIconFromIStream([In] [MarshalAs(UnmanagedType.Interface)] IStream pSource);

		/// <summary>
		/// When the trailing size and flag arguments are omitted, the caller sends 0.0, 0 and 0.
		/// These are the same defaults that CreateFontFromFont uses for its copy-from-font variant.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743823)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_Font CreateFontFromHandle([In] [ComAliasName("PDFXEdit.HANDLE_T")] uint hFont, [In] double nNewFontSize = 0.0, [In] int nFlags = 0, [In] int nFlagsMask = 0);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743824)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_Font CreateFontFromFont([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Font pSrcFont, [In] double nNewFontSize = 0.0, [In] int nFlags = 0, [In] int nFlagsMask = 0);

		/// <summary>
		/// Unlike the other two font factories, the size here is required and only nFlags has a
		/// default of 0. This overload also has no mask parameter.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743825)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_Font CreateNewFont([In] [MarshalAs(UnmanagedType.BStr)] string sFontName, [In] double nFontSize, [In] int nFlags = 0);

		/// <summary>
		/// This and the following parameterless factories each return a new interface pointer of
		/// the declared type. Configuration happens afterwards through that returned interface.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743826)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_CharFormat CreateCharFormat();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743827)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_ParaFormat CreateParaFormat();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743828)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_TextTabStops CreateTextTabStops();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743829)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_TabStopFormat CreateTabStopFormat();

		/// <summary>
		/// CreateColorsTbl and CreateColorsTable both return IUIX_ColorsTable under different
		/// DispIds. Both must stay in place because each occupies its own vtable slot.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743830)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_ColorsTable CreateColorsTbl();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743831)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_NumEditFilterConvTbl CreateNumEditFilterConvTbl();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743832)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_NumEditFilter CreateNumEditFilter();

		/// <summary>
		/// When the argument is omitted, ColorType.ColorType_RGB is passed.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743833)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IColor CreateColor([In] ColorType nColorType = ColorType.ColorType_RGB);

		/// <summary>
		/// The creation parameter block is passed by reference and marked [In], so the caller fills
		/// it in completely before the call.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743834)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_Obj CreateObj([In] ref UIX_CreateObjParams stCreateParams);

		/// <summary>
		/// The call yields two objects: the created object as the return value and a second
		/// IUIX_Obj through pNewScrollView. Unlike CreateObj, the scroll style is a separate long
		/// argument.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743835)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_Obj CreateScrollableObj([In] ref UIX_CreateObjParams stCreateParams, long nScrollStyle, [Out] [MarshalAs(UnmanagedType.Interface)] out IUIX_Obj pNewScrollView);

		/// <summary>
		/// The position rectangle is passed by reference. An omitted pNotifyTarget sends a null
		/// interface pointer, and an omitted nFlags sends 0.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743836)]
		void ShowPopup([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pOwner, [In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pContent, [In] ref tagRECT stPos, [In] int nFlags = 0, [In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pNotifyTarget = null);

		/// <summary>
		/// A plain ClosePopups() call passes true. The bool parameters and results in this
		/// interface carry no MarshalAs, so they use the runtime's default COM boolean marshaling.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743837)]
		void ClosePopups([In] bool bAnimated = true);

		/// <summary>
		/// This method and the Is* queries after it take no state from the caller beyond the object
		/// argument, and each answers with a single bool.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743838)]
		bool IsPopupDisplayed();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743839)]
		bool IsObjOnPopup([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pObj);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743840)]
		bool IsObjOnPopupMenu([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pObj);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743841)]
		bool IsModalDisplayed();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743842)]
		bool IsAppModalDisplayed();

		/// <summary>
		/// A plain Str2ID(s) call passes true for bAddIfNotExists. ID2Str takes the same int type
		/// that Str2ID returns.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743843)]
		int Str2ID([In] [MarshalAs(UnmanagedType.BStr)] string sStr, [In] bool bAddIfNotExists = true);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743844)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string ID2Str([In] int nID);

		/// <summary>
		/// The result carries the PDFXEdit.LONG_PTR alias but is declared and marshaled as a 32-bit
		/// int. An omitted hWndParent passes 0u, and an omitted nStyle passes 0.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743845)]
		[return: ComAliasName("PDFXEdit.LONG_PTR")]
		int ShowMsgBox([In] [MarshalAs(UnmanagedType.BStr)] string sText, [In] [MarshalAs(UnmanagedType.BStr)] string sTitle, [In] [MarshalAs(UnmanagedType.BStr)] string sHeader, [In] [ComAliasName("PDFXEdit.HANDLE_T")] uint hWndParent = 0u, [In] int nStyle = 0);

		/// <summary>
		/// pOptionState is marked both In and Out, so the caller supplies a starting value and
		/// reads the updated value after the call returns.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743846)]
		[return: ComAliasName("PDFXEdit.LONG_PTR")]
		int ShowMsgBoxWithOpt([In] [MarshalAs(UnmanagedType.BStr)] string pText, [In] [MarshalAs(UnmanagedType.BStr)] string pTitle, [In] [MarshalAs(UnmanagedType.BStr)] string pHeader, [In] [MarshalAs(UnmanagedType.BStr)] string pOptionText, [In] [Out] ref int pOptionState, [In] [ComAliasName("PDFXEdit.HANDLE_T")] uint hWndParent = 0u, [In] int nStyle = 0);

		/// <summary>
		/// The configuration struct goes in by reference, and three results come back through out
		/// parameters. ppEditText arrives as a BSTR that the marshaler turns into a managed string.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743847)]
		[return: ComAliasName("PDFXEdit.LONG_PTR")]
		int ShowMsgBoxEx([In] ref UIX_MsgBoxConfig pConfig, [Out] out int pOptionState, [Out] out int pSelectedRadioID, [Out] [MarshalAs(UnmanagedType.BStr)] out string ppEditText);

		/// <summary>
		/// The cursor handle is passed by reference as a _RemotableHandle struct, and the returned
		/// int is of the same type that SetCursor takes.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743848)]
		int RegisterCursor([In] [MarshalAs(UnmanagedType.BStr)] string sCursorName, [In] [ComAliasName("PDFXEdit.wireHICON")] ref _RemotableHandle hCursor);

		/// <summary>
		/// GetCursorID looks up the id by name, so code that did not keep RegisterCursor's result
		/// can still obtain an int for SetCursor.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743849)]
		int GetCursorID([In] [MarshalAs(UnmanagedType.BStr)] string sCursorName);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743850)]
		void SetCursor(int nCursorID);

		/// <summary>
		/// Unregistering takes the handle struct rather than the int id. A caller therefore has to
		/// keep the handle it registered.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743851)]
		void UnregisterCursor([ComAliasName("PDFXEdit.wireHICON")] ref _RemotableHandle hCursor);

		/// <summary>
		/// Here pCustomImpl, nStyle and nScrollStyle are all required, and only nCreateFlags
		/// defaults to 0. pCustomImpl is passed as a bare IUnknown pointer.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743852)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_Obj CreateCustomCtl([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pParent, [In] ref tagRECT pRect, [In] [MarshalAs(UnmanagedType.BStr)] string pID, [In] [MarshalAs(UnmanagedType.IUnknown)] object pCustomImpl, [In] long nStyle, [In] long nScrollStyle, [In] [MarshalAs(UnmanagedType.BStr)] string pThemeClassID, [In] int nCreateFlags = 0);

		/// <summary>
		/// The trailing parameters are optional. nStyle falls back to 0L, and the omitted object
		/// arguments are marked as IUnknown constants, so a caller can pass only the parent,
		/// rectangle, ID and text. The same pattern repeats in the control factories below.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743853)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_Button CreateButton([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pParent, [In] ref tagRECT pRect, [In] [MarshalAs(UnmanagedType.BStr)] string pID, [In] [MarshalAs(UnmanagedType.BStr)] string pText, [In] [Optional] [DefaultParameterValue(0L)] long nStyle, [In] [Optional] [MarshalAs(UnmanagedType.IUnknown)] [IUnknownConstant] object pImageOrIcon, [In] [Optional] [MarshalAs(UnmanagedType.IUnknown)] [IUnknownConstant] object pCustomImpl);

		/// <summary>
		/// Unlike the other control factories, this one takes no rectangle or ID. Its parent
		/// parameter carries no [In] marker.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743854)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_ColorPicker CreateColorPicker([MarshalAs(UnmanagedType.Interface)] IUIX_Obj pParent, [In] long nStyle = 0);

		/// <summary>
		/// pImage is required and typed as object marshaled as IUnknown, so any COM-visible object
		/// can be supplied. No managed type check restricts it.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743855)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_Picture CreatePicture([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pParent, [In] ref tagRECT pRect, [In] [MarshalAs(UnmanagedType.BStr)] string pID, [In] [MarshalAs(UnmanagedType.IUnknown)] object pImage, [In] [Optional] [DefaultParameterValue(0L)] long nStyle, [In] [Optional] [MarshalAs(UnmanagedType.IUnknown)] [IUnknownConstant] object pCustomImpl);

		/// <summary>
		/// A scroll bar takes no ID string, unlike labels, combos and edits.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743856)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_ScrollBar CreateScrollBar([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pParent, [In] ref tagRECT pRect, [In] [Optional] [DefaultParameterValue(0L)] long nStyle, [In] [Optional] [MarshalAs(UnmanagedType.IUnknown)] [IUnknownConstant] object pCustomImpl);

		/// <summary>
		/// In CreateScrollContainer, nStyle is required rather than optional.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743857)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_ScrollContainer CreateScrollContainer([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pParent, [In] ref tagRECT pRect, [In] long nStyle, [In] [Optional] [MarshalAs(UnmanagedType.IUnknown)] [IUnknownConstant] object pCustomImpl);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743858)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_Label CreateLabel([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pParent, [In] ref tagRECT pRect, [In] [MarshalAs(UnmanagedType.BStr)] string pID, [In] [MarshalAs(UnmanagedType.BStr)] string pText, [In] [Optional] [DefaultParameterValue(0L)] long nStyle, [In] [Optional] [MarshalAs(UnmanagedType.IUnknown)] [IUnknownConstant] object pCustomImpl);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743859)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_Combo CreateCombo([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pParent, [In] ref tagRECT pRect, [In] [MarshalAs(UnmanagedType.BStr)] string pID, [In] [Optional] [DefaultParameterValue(0L)] long nStyle, [In] [Optional] [MarshalAs(UnmanagedType.IUnknown)] [IUnknownConstant] object pCustomImpl);

		/// <summary>
		/// Edit, list and tree factories each take an optional scroll style next to nStyle, and
		/// both default to 0L.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743860)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_Edit CreateEdit([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pParent, [In] ref tagRECT pRect, [In] [MarshalAs(UnmanagedType.BStr)] string pID, [In] [Optional] [DefaultParameterValue(0L)] long nStyle, [In] [Optional] [DefaultParameterValue(0L)] long nScrollStyle, [In] [Optional] [MarshalAs(UnmanagedType.IUnknown)] [IUnknownConstant] object pCustomImpl);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743861)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_List CreateList([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pParent, [In] ref tagRECT pRect, [In] [MarshalAs(UnmanagedType.BStr)] string pID, [In] [Optional] [DefaultParameterValue(0L)] long nStyle, [In] [Optional] [DefaultParameterValue(0L)] long nScrollStyle, [In] [Optional] [MarshalAs(UnmanagedType.IUnknown)] [IUnknownConstant] object pCustomImpl);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743862)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_Tree CreateTree([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pParent, [In] ref tagRECT pRect, [In] [MarshalAs(UnmanagedType.BStr)] string pID, [In] [Optional] [DefaultParameterValue(0L)] long nStyle, [In] [Optional] [DefaultParameterValue(0L)] long nScrollStyle, [In] [Optional] [MarshalAs(UnmanagedType.IUnknown)] [IUnknownConstant] object pCustomImpl);

		/// <summary>
		/// nSide is a plain int, and the style is an optional long that defaults to 0.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743863)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_CmdPane CreateCmdPane([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pParent, [In] ref tagRECT pRect, [In] int nSide, [In] long nStyle = 0);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743864)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_CmdBar CreateCmdBar([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pParent, [In] ref tagRECT pRect, [In] [MarshalAs(UnmanagedType.BStr)] string pID, [In] [MarshalAs(UnmanagedType.BStr)] string pTitle, [In] long nStyle = 0);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743865)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_CmdMenu CreateCmdMenu();

		/// <summary>
		/// CurrentThreadCtx is read-only, with a getter and no setter.
		/// </summary>
		[DispId(1610743866)]
		IUIX_ThreadContext CurrentThreadCtx
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743866)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		/// <summary>
		/// The returned uint carries the PDFXEdit.PARAM_T alias, the same type that SendCmdNotify
		/// takes as pNotifyData. ReadCmdNotifyParam takes that type back and yields the same two
		/// int parts as out values.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743867)]
		[return: ComAliasName("PDFXEdit.PARAM_T")]
		uint MakeCmdNotifyParam([In] int nCmdID, [In] int nCmdNotifyID);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743868)]
		void ReadCmdNotifyParam([In] [ComAliasName("PDFXEdit.PARAM_T")] uint nCmdNotifyParam, [Out] out int nCmdID, [Out] out int nCmdNotifyID);

		/// <summary>
		/// The page area size is passed by reference as a tagSIZE. pSrc and pCtx are optional
		/// IUnknown arguments, and the style defaults to 0.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743869)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_PropSheets CreatePropSheets([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pParent, [In] [MarshalAs(UnmanagedType.BStr)] string pID, [In] [MarshalAs(UnmanagedType.BStr)] string pTitle, [In] int nPageNavWidth, [In] ref tagSIZE pPageAreaSize, [In] [Optional] [MarshalAs(UnmanagedType.IUnknown)] [IUnknownConstant] object pSrc, [In] [Optional] [MarshalAs(UnmanagedType.IUnknown)] [IUnknownConstant] object pCtx, [In] long nStyle = 0);

		/// <summary>
		/// FireLangChangedNotify takes no arguments and returns nothing, so a caller gets no result
		/// from it.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743870)]
		void FireLangChangedNotify();

		/// <summary>
		/// CmdManager is read-only, with only a getter.
		/// </summary>
		[DispId(1610743871)]
		IUIX_CmdManager CmdManager
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743871)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		/// <summary>
		/// MakeObjStyle returns a long, the type that the nStyle parameters of the Create*
		/// factories take. Omitting nStyleEx passes 0.
		/// </summary>
		[DispId(1610743872)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		long MakeObjStyle([In] int nStyle, [In] int nStyleEx = 0);

		/// <summary>
		/// CrackObjStyle has the mirror signature of MakeObjStyle: it takes one long and yields two
		/// ints through out parameters.
		/// </summary>
		[DispId(1610743873)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void CrackObjStyle([In] long nWholeStyle, [Out] out int nStyle, [Out] out int nStyleEx);

		[DispId(1610743874)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_ComboButton CreateComboBtn([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pParent, [In] ref tagRECT pRect, [In] [MarshalAs(UnmanagedType.BStr)] string pID, [In] [Optional] [DefaultParameterValue(0L)] long nStyle, [In] [Optional] [MarshalAs(UnmanagedType.IUnknown)] [IUnknownConstant] object pCustomImpl);

		/// <summary>
		/// FullScreen is a read-only property.
		/// </summary>
		[DispId(1610743875)]
		IUIX_LayoutItem FullScreen
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743875)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		/// <summary>
		/// CreatePropSheets2 matches CreatePropSheets except that the parent is a window handle,
		/// marshaled as a 32-bit uint, instead of an IUIX_Obj.
		/// </summary>
		[DispId(1610743876)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_PropSheets CreatePropSheets2([In] [ComAliasName("PDFXEdit.HANDLE_T")] uint hWndParent, [In] [MarshalAs(UnmanagedType.BStr)] string pID, [In] [MarshalAs(UnmanagedType.BStr)] string pTitle, [In] int nPageNavWidth, [In] ref tagSIZE pPageAreaSize, [In] [Optional] [MarshalAs(UnmanagedType.IUnknown)] [IUnknownConstant] object pSrc, [In] [Optional] [MarshalAs(UnmanagedType.IUnknown)] [IUnknownConstant] object pCtx, [In] long nStyle = 0);

		/// <summary>
		/// LockCursor and UnlockCursor take no arguments, so the interface keeps no managed record
		/// of how many locks are outstanding.
		/// </summary>
		[DispId(1610743877)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void LockCursor();

		[DispId(1610743878)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void UnlockCursor();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610743879)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_InfoBtn CreateInfoBtn([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pParent, [In] ref tagRECT pRect, [In] [MarshalAs(UnmanagedType.BStr)] string pID, [In] [Optional] [DefaultParameterValue(0L)] long nStyle, [In] [Optional] [MarshalAs(UnmanagedType.IUnknown)] [IUnknownConstant] object pCustomImpl);

		/// <summary>
		/// DPI is a read-only int with only a getter.
		/// </summary>
		[DispId(1610743880)]
		int DPI
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743880)]
			get;
		}

		/// <summary>
		/// Px96toPx converts from int to int, and the conversion is done entirely by the COM
		/// object. No managed code scales the value.
		/// </summary>
		[DispId(1610743881)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		int Px96toPx([In] int nSize);

		/// <summary>
		/// When the argument is omitted, UIX_BrushType.UIX_BrushType_Solid is passed.
		/// </summary>
		[DispId(1610743882)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_Brush CreateNewBrush([In] UIX_BrushType nType = UIX_BrushType.UIX_BrushType_Solid);

		[DispId(1610743883)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_Pen CreateNewPen();

		/// <summary>
		/// GetScrollBarSize has no default for its bool, so every caller states the orientation
		/// explicitly.
		/// </summary>
		[DispId(1610743884)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		int GetScrollBarSize([In] bool bVert);

		/// <summary>
		/// HoldPopups returns a holder object, and nothing else in this interface takes that object
		/// back.
		/// </summary>
		[DispId(1610743885)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_PopupsHolder HoldPopups();

		[DispId(1610743886)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_PolygonSrc CreatePolygonSrc();

		[DispId(1610743887)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_PolyPolygonSrc CreatePolyPolygonSrc();

		/// <summary>
		/// sFileExt is marshaled as a null-terminated UTF-16 pointer (LPWStr) rather than a BSTR.
		/// Changing it to match the other strings would change what the COM side receives.
		/// </summary>
		[DispId(1610743888)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_Icon CreateFileTypeIcon([In] [MarshalAs(UnmanagedType.LPWStr)] string sFileExt, [In] int nFlags = 0);

		[DispId(1610743889)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_DrawStringTags CreateDrawStringTags();

		[DispId(1610743890)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_DrawStringHighlight CreateDrawStringHighlight();

		[DispId(1610743891)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_ColorsTable CreateColorsTable();

		/// <summary>
		/// This call returns a tagSIZE struct by value. The text is an LPWStr, and an omitted font
		/// passes a null interface pointer.
		/// </summary>
		[DispId(1610743892)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		tagSIZE CalcLabelIdealSize([In] long nStyle, [In] int nClientWidth, [In] [MarshalAs(UnmanagedType.LPWStr)] string sText, [In] int nDrawTextFlags, [In] [MarshalAs(UnmanagedType.Interface)] IUIX_Font pFont = null);

		/// <summary>
		/// pNotifyData has the PARAM_T type that MakeCmdNotifyParam returns. The target, command,
		/// item and owner are all passed as interface pointers.
		/// </summary>
		[DispId(1610743893)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void SendCmdNotify([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pTarget, [In] int nNotifyCode, [In] [MarshalAs(UnmanagedType.Interface)] IUIX_Cmd pCmd, [In] [MarshalAs(UnmanagedType.Interface)] IUIX_CmdItem pItem, [In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pOwner, [In] [ComAliasName("PDFXEdit.PARAM_T")] uint pNotifyData);

		/// <summary>
		/// The result is a uint carrying the PDFXEdit.ULONG_T alias.
		/// </summary>
		[DispId(1610743894)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: ComAliasName("PDFXEdit.ULONG_T")]
		uint DoDragDrop([In] [MarshalAs(UnmanagedType.Interface)] IDataObject pDataObject, [In] [MarshalAs(UnmanagedType.Interface)] IDropSource pDropSource);

		/// <summary>
		/// DoDragDrop2 extends DoDragDrop with a drag image, an offset passed by reference as a
		/// tagPOINT, and a uint mask of supported effects.
		/// </summary>
		[DispId(1610743895)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: ComAliasName("PDFXEdit.ULONG_T")]
		uint DoDragDrop2([In] [MarshalAs(UnmanagedType.Interface)] IDataObject pDataObject, [In] [MarshalAs(UnmanagedType.Interface)] IDropSource pDropSource, [In] [MarshalAs(UnmanagedType.Interface)] IUIX_ImageData pDragImage, [In] ref tagPOINT pDragImageOffset, [In] uint dwSupportedEffects);

		/// <summary>
		/// The storage medium is passed as a raw IntPtr that the marshaler forwards unchanged. The
		/// caller must supply memory that stays valid for the whole call. The result comes back as
		/// an IUnknown object.
		/// </summary>
		[DispId(1610743896)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.IUnknown)]
		object GetPrivateData([In] ref tagFORMATETC stFmtEtc, [In] [ComAliasName("PDFXEdit.wireSTGMEDIUM")] System.IntPtr stStdMed);

		/// <summary>
		/// PrivateDataFmtID is a read-only int.
		/// </summary>
		[DispId(1610743897)]
		int PrivateDataFmtID
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1610743897)]
			get;
		}

		/// <summary>
		/// The icon handle is marshaled as a 32-bit uint, the same as in CreateIconFromHandle.
		/// </summary>
		[DispId(1610743898)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void SetAppIcon([In] [ComAliasName("PDFXEdit.HANDLE_T")] uint hIcon);

		/// <summary>
		/// CreateIconFromFile and CreateIconFromFile2 parallel the two file-based image loaders:
		/// one takes an IAFS_File and the other a file-name BSTR.
		/// </summary>
		[DispId(1610743899)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_Icon CreateIconFromFile([In] [MarshalAs(UnmanagedType.Interface)] IAFS_File pSource);

		[DispId(1610743900)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_Icon CreateIconFromFile2([In] [MarshalAs(UnmanagedType.BStr)] string sSourceFileName);

		/// <summary>
		/// All three colours come back as ints through out parameters, so the caller needs three
		/// variables to receive them.
		/// </summary>
		[DispId(1610743901)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void GetHyperLinkColors([Out] out int nNormal, [Out] out int nHot, [Out] out int nVisited);
	}
}
