/*
 * Declares the managed view of a COM interface for a UI object, so .NET code can call an unmanaged
 * implementation through runtime-generated COM dispatch. The members cover the object tree
 * (parent, children, hit testing), style flags, a stack of implementation objects, native window
 * data, raw event dispatch, visibility and enablement, geometry, timers, scrolling, focus and
 * capture, modal loops, fading and extents. No member has a managed body: each is marked
 * InternalCall, so the runtime forwards the call to the underlying COM object. Because the
 * interface is ComImport, members map to vtable slots in declaration order, so that order must
 * match the native interface exactly.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit;

/// <summary>
/// The Guid is the interface identifier the runtime asks for when a COM object is cast to IUIX_Obj;
/// the cast fails unless the native object answers this identifier.
/// </summary>
[ComImport]
[Guid("E9C6A106-C4C1-4F7E-9E20-65E53233A2D2")]
[TypeLibType(4288)]
public interface IUIX_Obj
{
	/// <summary>
	/// ID is declared as a pair of SpecialName accessor methods that share one DispId rather than
	/// as a C# property, so callers invoke get_ID and set_ID directly.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[SpecialName]
	[DispId(1610743808)]
	int get_ID();

	[MethodImpl(MethodImplOptions.InternalCall)]
	[SpecialName]
	[DispId(1610743808)]
	void set_ID([In][MarshalAs(UnmanagedType.BStr)] string nID);

	[DispId(1610743810)]
	bool IsInvalid
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743810)]
		get;
	}

	/// <summary>
	/// The argument is marshaled as an interface pointer, so it must be a COM-backed object such as
	/// one returned by Parent or Children.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743811)]
	bool IsChildOf([In][MarshalAs(UnmanagedType.Interface)] IUIX_Obj pParent);

	[DispId(1610743812)]
	IUIX_Obj Parent
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743812)]
		[return: MarshalAs(UnmanagedType.Interface)]
		get;
	}

	/// <summary>
	/// Each interface-typed getter here returns a runtime-callable wrapper around the native object
	/// rather than a managed copy.
	/// </summary>
	[DispId(1610743813)]
	IUIX_ThemeClass ThemeClass
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743813)]
		[return: MarshalAs(UnmanagedType.Interface)]
		get;
	}

	[DispId(1610743814)]
	IUIX_ThreadContext ThreadCtx
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743814)]
		[return: MarshalAs(UnmanagedType.Interface)]
		get;
	}

	[DispId(1610743815)]
	IUIX_LayoutItem LI
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743815)]
		[return: MarshalAs(UnmanagedType.Interface)]
		get;
	}

	/// <summary>
	/// Style is 64-bit while StyleEx is 32-bit; each has a plain setter and a separate SetStyle or
	/// SetStyleEx method that also takes a mask, which is sent as 0 when the caller omits it.
	/// </summary>
	[DispId(1610743816)]
	long Style
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743816)]
		get;
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743816)]
		[param: In]
		set;
	}

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743818)]
	void SetStyle([In] long nStyle, [In] long nStyleMask = 0L);

	[DispId(1610743819)]
	int StyleEx
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743819)]
		get;
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743819)]
		[param: In]
		set;
	}

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743821)]
	void SetStyleEx([In] int nStyleEx, [In] int nStyleExMask = 0);

	/// <summary>
	/// The string travels as a null-terminated UTF-16 pointer with nLength passed beside it. pSize
	/// is marked both In and Out, so the native side receives the caller's initial size, and
	/// whatever it writes is copied back into the caller's struct.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743822)]
	void CalcStringSize(
		[In][MarshalAs(UnmanagedType.LPWStr)] string pString,
		[In] int nLength,
		[In][MarshalAs(UnmanagedType.Interface)] IUIX_Font pFont,
		[In][Out] ref tagSIZE pSize,
		[In] int nFlags = 0);

	/// <summary>
	/// Impl is marshaled as a bare IUnknown, so any COM object can be assigned; the getter returns
	/// a wrapper for whatever object is currently held.
	/// </summary>
	[DispId(1610743823)]
	object Impl
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743823)]
		[return: MarshalAs(UnmanagedType.IUnknown)]
		get;
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743823)]
		[param: In]
		[param: MarshalAs(UnmanagedType.IUnknown)]
		set;
	}

	/// <summary>
	/// PushImpl and PopImpl both take the implementation object itself. PopImpl names the object it
	/// removes, so callers keep the reference they passed to PushImpl. bExclusive is sent as false
	/// when omitted.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743825)]
	void PushImpl([In][MarshalAs(UnmanagedType.IUnknown)] object pImpl, [In][Optional][DefaultParameterValue(false)] bool bExclusive);

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743826)]
	void PopImpl([In][MarshalAs(UnmanagedType.IUnknown)] object pImpl);

	/// <summary>
	/// The result comes back as a raw interface pointer in an nint rather than a wrapped object.
	/// The caller converts it, for example with Marshal.GetObjectForIUnknown, and under COM rules
	/// owns the reference it carries, which must be released.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743827)]
	void QueryImpl([In] ref Guid riid, [In][MarshalAs(UnmanagedType.IUnknown)] object pSkipImpl, out nint pImpl);

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743828)]
	void Destroy();

	[DispId(1610743829)]
	bool Windowed
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743829)]
		get;
	}

	/// <summary>
	/// Under the HANDLE_T alias the handle is marshaled as a 32-bit unsigned value, whatever the
	/// bitness of the process.
	/// </summary>
	[DispId(1610743830)]
	[ComAliasName("PDFXEdit.HANDLE_T")]
	uint WndHandle
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743830)]
		[return: ComAliasName("PDFXEdit.HANDLE_T")]
		get;
	}

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743831)]
	[return: MarshalAs(UnmanagedType.Interface)]
	IUIX_Obj GetFirstWindowed();

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743832)]
	[return: ComAliasName("PDFXEdit.HANDLE_T")]
	uint GetFirstWndHandle();

	/// <summary>
	/// Window text and class name cross the boundary as BSTRs, which the marshaler allocates and
	/// frees around each call.
	/// </summary>
	[DispId(1610743833)]
	string WndText
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743833)]
		[return: MarshalAs(UnmanagedType.BStr)]
		get;
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743833)]
		[param: In]
		[param: MarshalAs(UnmanagedType.BStr)]
		set;
	}

	[DispId(1610743835)]
	int WndStyle
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743835)]
		get;
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743835)]
		[param: In]
		set;
	}

	[DispId(1610743837)]
	int WndStyleEx
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743837)]
		get;
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743837)]
		[param: In]
		set;
	}

	[DispId(1610743839)]
	string WndClassName
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743839)]
		[return: MarshalAs(UnmanagedType.BStr)]
		get;
	}

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743840)]
	void CallNextEventProcess([In][MarshalAs(UnmanagedType.Interface)] IUIX_ObjImpl pImpl, [In][MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

	/// <summary>
	/// Each raw-event method takes the UIX_RawEvent struct by reference marked In, so the native
	/// side receives the caller's struct as the input to the call.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743841)]
	void DefaultWndProcess([In] ref UIX_RawEvent stWndEvent);

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743842)]
	void SendRawEvent([In] ref UIX_RawEvent stEvent);

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743843)]
	void PostRawEvent([In] ref UIX_RawEvent stEvent);

	/// <summary>
	/// When nMaxDeep is omitted, 4294967295u, which is uint.MaxValue, is sent.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743844)]
	void SendRawEventToDescendants([In] ref UIX_RawEvent stEvent, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nMaxDeep = 4294967295u);

	/// <summary>
	/// Visible has no setter; the writable members next to it are VisibleCondition, Show and,
	/// further down, FadeShow.
	/// </summary>
	[DispId(1610743845)]
	bool Visible
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743845)]
		get;
	}

	[DispId(1610743846)]
	bool VisibleCondition
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743846)]
		get;
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743846)]
		[param: In]
		set;
	}

	/// <summary>
	/// nShowCmd is a plain int whose accepted values are defined by the native side. When bRedraw
	/// is omitted, true is sent.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743848)]
	void Show([In] int nShowCmd, [In][Optional][DefaultParameterValue(true)] bool bRedraw);

	/// <summary>
	/// Enabled is read-only; enablement is written through EnableCondition or Enable, whose bRedraw
	/// is sent as true when omitted.
	/// </summary>
	[DispId(1610743849)]
	bool Enabled
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743849)]
		get;
	}

	[DispId(1610743850)]
	bool EnableCondition
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743850)]
		get;
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743850)]
		[param: In]
		set;
	}

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743852)]
	void Enable([In] bool bEnable, [In][Optional][DefaultParameterValue(true)] bool bRedraw);

	[DispId(1610743853)]
	IUIX_ObjCollection Children
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743853)]
		[return: MarshalAs(UnmanagedType.Interface)]
		get;
	}

	/// <summary>
	/// Rect uses a SpecialName pair: the getter returns the struct by value, while the setter takes
	/// it by reference, so callers need a variable to pass.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[SpecialName]
	[DispId(1610743854)]
	tagRECT get_Rect();

	[MethodImpl(MethodImplOptions.InternalCall)]
	[SpecialName]
	[DispId(1610743854)]
	void set_Rect([In] ref tagRECT stRect);

	/// <summary>
	/// ClientRect, ExtentRect and Extents have getters only; extents are changed through
	/// UpdateExtents and ResetExtents.
	/// </summary>
	[DispId(1610743856)]
	tagRECT ClientRect
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743856)]
		get;
	}

	[DispId(1610743857)]
	tagRECT ExtentRect
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743857)]
		get;
	}

	/// <summary>
	/// In each coordinate conversion the input is passed by reference marked In, and the result is
	/// an out struct filled by the native side.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743858)]
	void ScreenPtToClient([In] ref tagPOINT stScreen, out tagPOINT stClient);

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743859)]
	void ScreenRectToClient([In] ref tagRECT stScreen, out tagRECT stClient);

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743860)]
	void ClientPtToScreen([In] ref tagPOINT stClient, out tagPOINT stScreen);

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743861)]
	void ClientRectToScreen([In] ref tagRECT stClient, out tagRECT stScreen);

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743862)]
	void Move([In] ref tagRECT stNewRect, [In][Optional][DefaultParameterValue(true)] bool bRedraw);

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743863)]
	void RedrawRect([In] ref tagRECT stRect, [In][Optional][DefaultParameterValue(false)] bool bForce);

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743864)]
	void Redraw([In][Optional][DefaultParameterValue(false)] bool bForce);

	/// <summary>
	/// The timer ID carries the LONG_PTR alias but is marshaled as a 32-bit int; StopTimer takes
	/// the same ID. When bOnce is omitted, false is sent.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743865)]
	void StartTimer(
		[In][ComAliasName("PDFXEdit.LONG_PTR")] int nTimerID,
		[In][ComAliasName("PDFXEdit.ULONG_T")] uint nElapse,
		[In][Optional][DefaultParameterValue(false)] bool bOnce);

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743866)]
	void StopTimer([In][ComAliasName("PDFXEdit.LONG_PTR")] int nTimerID);

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743867)]
	void Scroll([In] int nDX, [In] int nDY);

	/// <summary>
	/// SetScrollInfo and GetScrollInfo pass the view position and the total size as separate
	/// structs.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743868)]
	void SetScrollInfo([In] ref tagPOINT stViewPos, [In] ref tagSIZE nAllSize);

	/// <summary>
	/// Although nAllSize is marked Optional, C# still requires a variable for every out argument.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743869)]
	void GetScrollInfo(out tagPOINT stViewPos, [Optional] out tagSIZE nAllSize);

	/// <summary>
	/// When bCumulative is omitted, true is sent; StopSmoothScroll takes no arguments.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743870)]
	void StartSmoothScroll(
		[In] int nDX,
		[In] int nDY,
		[In][Optional][DefaultParameterValue(true)] bool bCumulative);

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743871)]
	void StopSmoothScroll();

	/// <summary>
	/// pRects passes the address of one tagRECT, while nRects tells the native side how many
	/// rectangles to read.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743872)]
	void ScrollDevice(
		[In] int dx,
		[In] int dy,
		[In] ref tagRECT pRects,
		[In] int nRects,
		[In] ref tagRECT pClipRect);

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743873)]
	void SetInputFocus([In][Optional][DefaultParameterValue(false)] bool bIgnoreVisibility);

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743874)]
	void KillInputFocus();

	[DispId(1610743875)]
	bool HasInputFocus
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743875)]
		get;
	}

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743876)]
	void CaptureMouse();

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743877)]
	void ReleaseMouse();

	[DispId(1610743878)]
	bool IsModal
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743878)]
		get;
	}

	[DispId(1610743879)]
	bool IsAppModal
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743879)]
		get;
	}

	/// <summary>
	/// DoModal and DoModal2 return a value with the LONG_PTR alias, and EndModal takes a value with
	/// the same alias; all three are marshaled as 32-bit ints. nFlags is sent as 0 when omitted.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743880)]
	[return: ComAliasName("PDFXEdit.LONG_PTR")]
	int DoModal([In] int nFlags = 0);

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743881)]
	[return: ComAliasName("PDFXEdit.LONG_PTR")]
	int DoModal2([In] ref tagRECT pPos, [In] int nFlags = 0);

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743882)]
	void EndModal([In][ComAliasName("PDFXEdit.LONG_PTR")] int nRes);

	/// <summary>
	/// stRelPos is passed by reference, so the point must be held in a variable.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743883)]
	[return: MarshalAs(UnmanagedType.Interface)]
	IUIX_Obj HitTest([In] ref tagPOINT stRelPos);

	[DispId(1610743884)]
	string Text
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743884)]
		[return: MarshalAs(UnmanagedType.BStr)]
		get;
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743884)]
		[param: In]
		[param: MarshalAs(UnmanagedType.BStr)]
		set;
	}

	[DispId(1610743886)]
	IUIX_Font Font
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743886)]
		[return: MarshalAs(UnmanagedType.Interface)]
		get;
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743886)]
		[param: In]
		[param: MarshalAs(UnmanagedType.Interface)]
		set;
	}

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743888)]
	void ShowThroughLayout([In] int nFlags = 0);

	/// <summary>
	/// When nIndexBefore is omitted, -1 is sent.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743889)]
	void InsertChild(
		[In][MarshalAs(UnmanagedType.Interface)] IUIX_Obj pNewChild,
		[In][Optional][DefaultParameterValue(-1)] int nIndexBefore);

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743890)]
	int GetChildIndex([In][MarshalAs(UnmanagedType.Interface)] IUIX_Obj pChild);

	[DispId(1610743891)]
	bool ContainsInputFocus
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743891)]
		get;
	}

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743892)]
	bool IsContainerOf([In][MarshalAs(UnmanagedType.Interface)] IUIX_Obj pObj);

	/// <summary>
	/// When nMaxLevel is omitted, 0 is sent.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743893)]
	[return: MarshalAs(UnmanagedType.Interface)]
	IUIX_Obj FindChild(
		[In] int nChildID,
		[In][Optional][DefaultParameterValue(0)] int nMaxLevel);

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743894)]
	void CenterWindow([In][Optional][DefaultParameterValue(false)] bool bOnScreen);

	/// <summary>
	/// The parameter is marked Optional, but C# still requires a variable for a ref argument.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743895)]
	void FixupWndPosByWorkArea([In][Optional] ref tagRECT stWorkAreaRect);

	[DispId(1610743896)]
	bool HasMouseCapture
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743896)]
		get;
	}

	[DispId(1610743897)]
	bool IsMouseOver
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743897)]
		get;
	}

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743898)]
	void FadeShow([In] bool bShow);

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743899)]
	void StopFade([In][Optional][DefaultParameterValue(true)] bool bApplyShowFlag);

	[DispId(1610743900)]
	tagRECT Extents
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743900)]
		get;
	}

	/// <summary>
	/// stExtents has no In attribute, so as a ref parameter it is marshaled both ways, and changes
	/// the native side makes can reach the caller's struct.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743901)]
	void UpdateExtents(ref tagRECT stExtents, [In][Optional][DefaultParameterValue(true)] bool bRedraw);

	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743902)]
	void ResetExtents([In][Optional][DefaultParameterValue(true)] bool bRedraw);

	/// <summary>
	/// ScrollDeviceClip is another SpecialName getter and setter pair: the getter returns the
	/// struct by value, and the setter takes it by reference.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[SpecialName]
	[DispId(1610743903)]
	tagRECT get_ScrollDeviceClip();

	[MethodImpl(MethodImplOptions.InternalCall)]
	[SpecialName]
	[DispId(1610743903)]
	void set_ScrollDeviceClip([In] ref tagRECT pClip);

	/// <summary>
	/// When omitted, both flags are sent as false; pTarget is marked Optional, but C# still
	/// requires a variable for it because it is passed by reference.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610743905)]
	void MakeRectVisible(
		[In] ref tagRECT pRect,
		[Optional][DefaultParameterValue(false)][In] bool bAllowPartialVisible,
		[Optional][DefaultParameterValue(false)][In] bool bAllowSmoothScroll,
		[Optional][In] ref tagRECT pTarget);
}
