/*
 * Declares managed views of native COM interfaces for tab-stop formatting and UI theme lookup, so
 * .NET code can call objects that the native library creates. Every interface is ComImport with a
 * fixed Guid, and each call goes through the native vtable in the order the members are declared
 * here; reordering, inserting or removing a member, or putting a setter before its getter, shifts
 * every later slot and breaks those calls. None of the members set PreserveSig, so a failing
 * HRESULT from the native side surfaces as a .NET exception, and the last [out, retval] value is
 * what each getter or method returns. The theme interfaces form a graph: IUIX_Theme hands out
 * classes, fonts, icons, shapes, images, colours, sounds and backgrounds, and a class leads to
 * parts and part states whose shapes feed back into the theme's drawing methods.
 */
namespace PDFXEdit
{
	using System;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	using System.Security;
	
	
	/// <summary>
	/// No InterfaceType attribute is given, so the default dual layout applies: the DispIds serve
	/// late-bound callers and the declaration order serves early-bound ones. Each property's getter
	/// and setter share one DispId, which is how IDispatch tells a property get from a put on the
	/// same member.
	/// </summary>
	[Guid("E3B7703D-456F-4B3B-B3F4-1B207653B25F")]
	[TypeLibType(((short)(4288)))]
	[ComImport()]
	public interface IUIX_TabStopFormat
	{
		
		[DispId(1610743808)]
		double Pos
		{
			[DispId(1610743808)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			[DispId(1610743808)]
			[param: In()]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			set;
		}

		[DispId(1610743810)]
		UIX_TabStopAlign Align
		{
			[DispId(1610743810)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			[DispId(1610743810)]
			[param: In()]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			set;
		}
		
		[DispId(1610743812)]
		UIX_TabStopLeaderType LeaderType
		{
			[DispId(1610743812)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			[DispId(1610743812)]
			[param: In()]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			set;
		}
		
		/// <summary>
		/// The marshaler converts the managed string to a newly allocated BSTR for the setter, and
		/// copies and then frees the BSTR returned by the getter, so callers never handle BSTR
		/// memory.
		/// </summary>
		[DispId(1610743814)]
		string LeaderContent
		{
			[DispId(1610743814)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			[DispId(1610743814)]
			[param: In()]
			[param: MarshalAs(UnmanagedType.BStr)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			set;
		}
		
		[DispId(1610743816)]
		int LeaderAlign
		{
			[DispId(1610743816)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			[DispId(1610743816)]
			[param: In()]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			set;
		}
		
		[DispId(1610743818)]
		double LeaderContentWidth
		{
			[DispId(1610743818)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			[DispId(1610743818)]
			[param: In()]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			set;
		}

		[DispId(1610743820)]
		double LeaderRuleThickness
		{
			[DispId(1610743820)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			[DispId(1610743820)]
			[param: In()]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			set;
		}
	}
	
	/// <summary>
	/// Holds an indexed list of IUIX_TabStopFormat items; Count, the indexer, Insert and Remove all
	/// work on the same integer positions, so an index read from Count stays valid only until the
	/// next Insert, Remove or Clear.
	/// </summary>
	[Guid("29A02EF5-5573-44CA-B272-D8AD94ABFA08")]
	[TypeLibType(((short)(4288)))]
	[ComImport()]
	public interface IUIX_TextTabStops
	{
		
		/// <summary>
		/// DispId 0 is the COM default member, so late-bound callers reach this getter without
		/// naming it; in C# it appears as the indexer, named Item by default.
		/// </summary>
		[DispId(0)]
		IUIX_TabStopFormat this[[In()] int nIndex]
		{
			[DispId(0)]
			[return: MarshalAs(UnmanagedType.Interface)]
			[TypeLibFunc(((short)(512)))]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}
		
		[DispId(1610743809)]
		int Count
		{
			[DispId(1610743809)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}
		
		/// <summary>
		/// When the caller leaves out nIndex, the C# compiler writes -1 into the call site, so that
		/// is the value the native side receives; there is no overload taking only the item.
		/// </summary>
		[DispId(1610743810)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void Insert([In(), MarshalAs(UnmanagedType.Interface)] IUIX_TabStopFormat pItem, [In()] int nIndex = -1);
		
		[DispId(1610743811)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void Remove([In()] int nIndex);
		
		[DispId(1610743812)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void Clear();
	}
	
	/// <summary>
	/// Dual interface like the tab-stop types, with consecutive DispIds in declaration order. Most
	/// lookups come in pairs: the plain name takes a string ID as a BSTR and the name ending in 2
	/// takes an integer ID, both returning the same interface type.
	/// </summary>
	[Guid("71F2FEB3-5452-49FF-8A0F-AC49C635ECD9")]
	[TypeLibType(((short)(4288)))]
	[ComImport()]
	public interface IUIX_Theme
	{
		
		[DispId(1610743808)]
		string ProductID
		{
			[DispId(1610743808)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}
		
		[DispId(1610743809)]
		string ID
		{
			[DispId(1610743809)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}
		
		[DispId(1610743810)]
		string Title
		{
			[DispId(1610743810)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}
		
		[DispId(1610743811)]
		string version
		{
			[DispId(1610743811)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}

		/// <summary>
		/// The ID string is passed as a BSTR the marshaler builds for the call, so a null managed
		/// string reaches native code as a null BSTR.
		/// </summary>
		[DispId(1610743812)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		IUIX_ThemeClass GetClass([In(), MarshalAs(UnmanagedType.BStr)] string sClassID);
		
		[DispId(1610743813)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		IUIX_ThemeClass GetClass2([In()] int nClassID);
		
		[DispId(1610743814)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		IUIX_Font GetFont([In(), MarshalAs(UnmanagedType.BStr)] string sFontID);
		
		[DispId(1610743815)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		IUIX_Font GetFont2([In()] int nFontID);
		
		[DispId(1610743816)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		IUIX_Icon GetIcon([In(), MarshalAs(UnmanagedType.BStr)] string sIconID);
		
		[DispId(1610743817)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		IUIX_Icon GetIcon2([In()] int nIconID);
		
		[DispId(1610743818)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		IUIX_ThemeShape GetShape([In(), MarshalAs(UnmanagedType.BStr)] string sShapeID);
		
		[DispId(1610743819)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		IUIX_ThemeShape GetShape2([In()] int nShapeID);
		
		[DispId(1610743820)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		IUIX_ImageData GetImage([In(), MarshalAs(UnmanagedType.BStr)] string sImageID);
		
		[DispId(1610743821)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		IUIX_ImageData GetImage2([In()] int nImageID);
		
		[DispId(1610743822)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		IUIX_ThemeColor GetColor([In(), MarshalAs(UnmanagedType.BStr)] string sColorID);
		
		[DispId(1610743823)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		IUIX_ThemeColor GetColor2([In()] int nColorID);
		
		[DispId(1610743824)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		IUIX_Sound GetSound([In(), MarshalAs(UnmanagedType.BStr)] string sSoundID);
		
		[DispId(1610743825)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		IUIX_Sound GetSound2([In()] int nSoundID);
		
		/// <summary>
		/// A bool parameter on a COM interface marshals as VARIANT_BOOL by default. Leaving out
		/// bUpdate makes the compiler pass true.
		/// </summary>
		[DispId(1610743826)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void SetFont([In(), MarshalAs(UnmanagedType.BStr)] string sFontID, [In(), MarshalAs(UnmanagedType.Interface)] IUIX_Font pNewFont, [In()] bool bUpdate = true);
		
		[DispId(1610743827)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void UpdateAllFonts();
		
		/// <summary>
		/// The rectangles are passed by reference, so native code receives pointers to the caller's
		/// tagRECT values rather than copies; nOpacity defaults to 1 when omitted. The shape is
		/// often one taken from GetShape, GetShape2, a part state or a background.
		/// </summary>
		[DispId(1610743828)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void DrawShape([In(), MarshalAs(UnmanagedType.Interface)] IUIX_RenderContext pRC, [In(), MarshalAs(UnmanagedType.Interface)] IUIX_ThemeShape pShape, [In()] ref tagRECT stRect, [In()] ref tagRECT stClipRect, [In()] double nOpacity = 1d);
		
		/// <summary>
		/// Takes the IUIX_ThemeClassPartState that IUIX_ThemeClass.GetPartState or
		/// IUIX_ThemeClassPart.GetState returns, with the same rectangle and opacity rules as
		/// DrawShape.
		/// </summary>
		[DispId(1610743829)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void DrawClassPartState([In(), MarshalAs(UnmanagedType.Interface)] IUIX_RenderContext pRC, [In(), MarshalAs(UnmanagedType.Interface)] IUIX_ThemeClassPartState pState, [In()] ref tagRECT stRect, [In()] ref tagRECT stClipRect, [In()] double nOpacity = 1d);
		
		/// <summary>
		/// C# lets an interface give only one name to all its indexers, so IndexerName makes this
		/// one the StdColor property (get_StdColor in metadata) instead of Item.
		/// </summary>
		[DispId(1610743830)]
		[IndexerName("StdColor")]
		int this[[In()] UIX_StdColor nIndex]
		{
			[DispId(1610743830)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}
		
		/// <summary>
		/// Written as a plain method with SpecialName, not as a second indexer, because a second
		/// indexer would have to share the StdColor name; callers must invoke get_StdFont(index)
		/// directly.
		/// </summary>
		[DispId(1610743831)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[SpecialName()]
		IUIX_Font get_StdFont([In()] UIX_StdFont nIndex);
		
		/// <summary>
		/// The new colour is a 32-bit unsigned value marked with the library's ULONG_T alias,
		/// whereas IUIX_ThemeColor.Value and the StdColor indexer return it as a signed int;
		/// casting between them keeps the bits unchanged.
		/// </summary>
		[DispId(1610743832)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void SetColor([In(), MarshalAs(UnmanagedType.BStr)] string sColorID, [In(), ComAliasName("PDFXEdit.ULONG_T")] uint nNewColor, [In()] bool bUpdate = true);
		
		[DispId(1610743833)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void UpdateAllColors();
		
		[DispId(1610743834)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		IUIX_ThemeBkgnd GetBkgnd([In(), MarshalAs(UnmanagedType.BStr)] string sBkgndID);
		
		[DispId(1610743835)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		IUIX_ThemeBkgnd GetBkgnd2([In()] int nBkgndID);
	}
	
	/// <summary>
	/// Declared IUnknown-only, so calls go through the vtable alone and the DispId attributes on
	/// this and the later interfaces have no effect on how they are called.
	/// </summary>
	[Guid("386883A3-3BD5-4897-864B-E9F968A6BF11")]
	[TypeLibType(((short)(128)))]
	[ComImport()]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IUIX_ThemeBkgnd
	{
		
		[DispId(1610678272)]
		string ID
		{
			[DispId(1610678272)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}
		
		[DispId(1610678273)]
		string Title
		{
			[DispId(1610678273)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}
		
		[DispId(1610678274)]
		string LocTitle
		{
			[DispId(1610678274)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}
		
		[DispId(1610678275)]
		IUIX_ThemeShape Shape
		{
			[DispId(1610678275)]
			[return: MarshalAs(UnmanagedType.Interface)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}
		
		[DispId(1610678276)]
		string BaseColor
		{
			[DispId(1610678276)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}
	}
	
	/// <summary>
	/// Obtained from IUIX_Theme.GetClass or GetClass2; Theme points back to the owning theme.
	/// GetPart returns a part by string ID, and GetPartState goes straight from part ID and state
	/// ID to the state, skipping the intermediate part object.
	/// </summary>
	[Guid("2D23846A-1D04-4209-8F4B-5D8150752421")]
	[ComImport()]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IUIX_ThemeClass
	{
		
		[DispId(1610678272)]
		string ID
		{
			[DispId(1610678272)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}
		
		[DispId(1610678273)]
		IUIX_Theme Theme
		{
			[DispId(1610678273)]
			[return: MarshalAs(UnmanagedType.Interface)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}
		
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		IUIX_ThemeClassPart GetPart([In(), MarshalAs(UnmanagedType.BStr)] string sPartID);
		
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		IUIX_ThemeClassPartState GetPartState([In(), MarshalAs(UnmanagedType.BStr)] string sPartID, [In(), MarshalAs(UnmanagedType.BStr)] string sStateID);
	}
	
	[Guid("FCFE0011-C751-4491-BD2C-30050987620D")]
	[ComImport()]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IUIX_ThemeClassPart
	{
		
		[DispId(1610678272)]
		string ID
		{
			[DispId(1610678272)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}

		/// <summary>
		/// Gives the same kind of object as IUIX_ThemeClass.GetPartState, but looked up from a part
		/// already in hand.
		/// </summary>
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		IUIX_ThemeClassPartState GetState([In(), MarshalAs(UnmanagedType.BStr)] string sStateID);
	}
	
	[Guid("B8A76996-A36A-4FDE-93E4-2CAEE328C1C6")]
	[ComImport()]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IUIX_ThemeClassPartState
	{
		
		[DispId(1610678272)]
		string ID
		{
			[DispId(1610678272)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}
		
		/// <summary>
		/// The struct comes back as the [out, retval] value and is copied into a managed tagRECT;
		/// its getter has no DispId, which does not matter on an IUnknown-only interface.
		/// </summary>
		[DispId(1610678273)]
		tagRECT Extents
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}
		
		[DispId(1610678274)]
		IUIX_ThemeShape Shape
		{
			[DispId(1610678274)]
			[return: MarshalAs(UnmanagedType.Interface)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}
	}
	
	[Guid("E59828F1-1E69-4B52-A285-223FB3A49EFB")]
	[ComImport()]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IUIX_ThemeColor
	{
		
		[DispId(1610678272)]
		string ID
		{
			[DispId(1610678272)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}
		
		/// <summary>
		/// A signed int holding the colour value; see SetColor for the unsigned form used when
		/// writing one.
		/// </summary>
		[DispId(1610678273)]
		int Value
		{
			[DispId(1610678273)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}
	}
	
	/// <summary>
	/// A single-method IUnknown callback interface.
	/// </summary>
	[Guid("3AFA83C4-4932-491C-849C-A605B11B7B42")]
	[ComImport()]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IUIX_ThemeLoadMonitor
	{
		
		/// <summary>
		/// UnmanagedType.Error marshals hCode as an HRESULT. sText arrives as a BSTR and is
		/// converted to a managed string.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void OnMessage([MarshalAs(UnmanagedType.Error)] int hCode, [MarshalAs(UnmanagedType.BStr)] string sText);
	}
	
	/// <summary>
	/// Exposes only its string ID; callers usually pass it to IUIX_Theme.DrawShape rather than
	/// reading it themselves.
	/// </summary>
	[Guid("FCA9729D-FA5C-4D2E-98F6-846EF89264F1")]
	[ComImport()]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IUIX_ThemeShape
	{
		
		[DispId(1610678272)]
		string ID
		{
			[DispId(1610678272)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}
	}
}
