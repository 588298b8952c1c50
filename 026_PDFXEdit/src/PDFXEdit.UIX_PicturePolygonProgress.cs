/*
 * Declares COM interop views for a picture element, editable polygon point lists and lists of
 * those polygons, a popup holder, and a progress element. IUIX_Picture and IUIX_Progress are dual
 * interfaces, so members are reachable by vtable slot or through IDispatch by DispId. Both restate
 * the members of IUIX_ObjImpl first, at DispIds from 1610743808, before their own members from
 * 1610809344. IUIX_PolyPolygonSrc holds IUIX_PolygonSrc items, each a list of tagPOINTF. Both list
 * types share Count, Clear, Remove, Insert, InsertFrom and CopyFrom, which move items between
 * instances of the same type.
 */
namespace PDFXEdit
{
	using System;
	using System.Reflection;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	
	/// <summary>
	/// A ComImport interface's vtable is built from its own declarations only, so the inherited
	/// IUIX_ObjImpl members are declared again here first. Dropping or reordering them would shift
	/// every later slot.
	/// </summary>
	[ComImport]
	[Guid("7EC7DCD5-6BCF-45EF-9D8B-10C69174FFC5")]
	[InterfaceType(ComInterfaceType.InterfaceIsDual)]
	[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
	public interface IUIX_Picture : IUIX_ObjImpl
	{
		/// <summary>
		/// Obj carries the same DispId as Obj in IUIX_Progress, since both come from the shared
		/// base range.
		/// </summary>
		[DispId(1610743808)]
		IUIX_Obj Obj
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610743808)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		
		/// <summary>
		/// The three event hooks come in a fixed order: pre, main, then post.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(1610743809)]
		void OnPreEvent([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In] [MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
		
		/// <summary>
		/// Each hook receives the sending object and the event; IUIX_Progress declares the same
		/// three hooks at the same DispIds.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(1610743810)]
		void OnEvent([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In] [MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
		
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(1610743811)]
		void OnPostEvent([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In] [MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
		
		/// <summary>
		/// NotifyTarget is the first member of IUIX_Picture itself, so it starts the 1610809344
		/// range. Its getter and setter share one DispId, and the next member sits two numbers
		/// higher.
		/// </summary>
		[DispId(1610809344)]
		IUIX_Obj NotifyTarget
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610809344)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610809344)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}
		
		/// <summary>
		/// Marshalled as bare IUnknown, so any COM object can be passed; the signature puts no
		/// narrower type on it.
		/// </summary>
		[DispId(1610809346)]
		object Image
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610809346)]
			[return: MarshalAs(UnmanagedType.IUnknown)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610809346)]
			[param: In]
			[param: MarshalAs(UnmanagedType.IUnknown)]
			set;
		}
		
		/// <summary>
		/// Declared as explicit get/set methods rather than a property because the setter takes the
		/// tagSIZE by reference; both accessors share DispId 1610809348, and the getter stays before
		/// the setter, as in the interface's vtable.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[SpecialName]
		[DispId(1610809348)]
		tagSIZE get_ImageSize();
		
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[SpecialName]
		[DispId(1610809348)]
		void set_ImageSize([In] ref tagSIZE nImageSize);
		
		/// <summary>
		/// IconScaleType and ImageScaleType are bare ints; the interface itself puts no range or
		/// enum on them.
		/// </summary>
		[DispId(1610809350)]
		int IconScaleType
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610809350)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610809350)]
			[param: In]
			set;
		}
		
		[DispId(1610809352)]
		int ImageScaleType
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610809352)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610809352)]
			[param: In]
			set;
		}
		
		/// <summary>
		/// ImageOpacity is a double with no range given in this declaration; any checking happens
		/// on the native side.
		/// </summary>
		[DispId(1610809354)]
		double ImageOpacity
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610809354)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610809354)]
			[param: In]
			set;
		}
		
		/// <summary>
		/// FitByImage takes no arguments and returns nothing, so any change it makes shows up only
		/// through the element's other properties.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(1610809356)]
		void FitByImage();
		
		/// <summary>
		/// StrokeColor, FillColor, StrokeWidth and RoundRadius are plain ints, each read and
		/// written through its own DispId pair.
		/// </summary>
		[DispId(1610809357)]
		int StrokeColor
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610809357)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610809357)]
			[param: In]
			set;
		}
		
		[DispId(1610809359)]
		int FillColor
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610809359)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610809359)]
			[param: In]
			set;
		}
		
		[DispId(1610809361)]
		int StrokeWidth
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610809361)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610809361)]
			[param: In]
			set;
		}
		
		[DispId(1610809363)]
		int RoundRadius
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610809363)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610809363)]
			[param: In]
			set;
		}
		
		/// <summary>
		/// The tooltip travels as a BSTR in both directions, and the marshaler converts between it
		/// and a managed string.
		/// </summary>
		[DispId(1610809365)]
		string Tooltip
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610809365)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610809365)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}
	}
	
	/// <summary>
	/// Implementing IEnumerable lets callers walk the polygons with foreach, as well as by uint
	/// index up to Count.
	/// </summary>
	[ComImport]
	[Guid("F5EDFBBC-19C5-44FE-8D12-4B11AF121F9E")]
	[InterfaceType(ComInterfaceType.InterfaceIsDual)]
	[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
	public interface IUIX_PolyPolygonSrc : System.Collections.IEnumerable
	{
		/// <summary>
		/// DispId -4 is the standard DISPID_NEWENUM, and TypeLibFunc 1 marks the member restricted.
		/// The custom marshaler turns the native enumerator into an IEnumerator, and `new` hides
		/// IEnumerable's GetEnumerator so foreach binds to this declaration.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(-4)]
		[TypeLibFunc((short) 1)]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		new System.Collections.IEnumerator GetEnumerator();
		
		/// <summary>
		/// Read-only indexer at DispId 0, the default member; the index is an unsigned ULONG_T, and
		/// indexes range from 0 to Count - 1.
		/// </summary>
		[DispId(0)]
		IUIX_PolygonSrc this[[In] [ComAliasName("PDFXEdit.ULONG_T")] uint nIndex]
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(0)]
			[TypeLibFunc((short)512)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		
		/// <summary>
		/// Count is a uint, so a loop counter compared with it should also be uint to avoid signed
		/// and unsigned mixing.
		/// </summary>
		[DispId(1610743810)]
		[ComAliasName("PDFXEdit.ULONG_T")]
		uint Count
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610743810)]
			[return: ComAliasName("PDFXEdit.ULONG_T")]
			get;
		}
		
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(1610743811)]
		void Clear();
		
		/// <summary>
		/// Removal takes a starting index and a run length; nCount defaults to 1, so passing only
		/// an index removes one polygon.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(1610743812)]
		void Remove([In] [ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In] [ComAliasName("PDFXEdit.ULONG_T")] uint nCount = 1u);
		
		/// <summary>
		/// Remove2 removes by identity rather than position. Find returns a signed int, while every
		/// index parameter on this interface is an unsigned ULONG_T.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(1610743813)]
		void Remove2([In] [MarshalAs(UnmanagedType.Interface)] IUIX_PolygonSrc pItem);
		
		/// <summary>
		/// With nIndex omitted, the position defaults to 4294967295u, which is uint.MaxValue.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(1610743814)]
		void Insert([In] [MarshalAs(UnmanagedType.Interface)] IUIX_PolygonSrc pItem, [In] [ComAliasName("PDFXEdit.ULONG_T")] uint nIndex = 4294967295u);
		
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(1610743815)]
		int Find([In] [MarshalAs(UnmanagedType.Interface)] IUIX_PolygonSrc pItem);
		
		/// <summary>
		/// With only pSrc given, the defaults are start index 0, item count uint.MaxValue and
		/// destination uint.MaxValue.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(1610743816)]
		void InsertFrom([In] [MarshalAs(UnmanagedType.Interface)] IUIX_PolyPolygonSrc pSrc, [In] [ComAliasName("PDFXEdit.ULONG_T")] uint nStartSrcIndex = 0u, [In] [ComAliasName("PDFXEdit.ULONG_T")] uint nSrcItemsCount = 4294967295u, [In] [ComAliasName("PDFXEdit.ULONG_T")] uint nDstIndex = 4294967295u);
		
		/// <summary>
		/// CopyFrom takes only the source list, with none of the range parameters that InsertFrom
		/// has.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(1610743817)]
		void CopyFrom([In] [MarshalAs(UnmanagedType.Interface)] IUIX_PolyPolygonSrc pSrc);
		
		/// <summary>
		/// nCount travels with one point passed by reference. Here bNewPolygon defaults to false,
		/// while AddQuad below defaults it to true.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(1610743818)]
		void AddPoints([In] ref tagPOINTF stItem, [In] [ComAliasName("PDFXEdit.ULONG_T")] uint nCount, [In] bool bNewPolygon = false);
		
		/// <summary>
		/// The four corners are passed as separate by-reference points; with the default, each quad
		/// begins a new polygon.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(1610743819)]
		void AddQuad([In] ref tagPOINTF pt0, [In] ref tagPOINTF pt1, [In] ref tagPOINTF pt2, [In] ref tagPOINTF pt3, [In] bool bNewPolygon = true);
	}
	
	/// <summary>
	/// DefaultMember("Item") names the DispId 0 accessors below as the default member. Unlike
	/// IUIX_PolyPolygonSrc, this interface does not implement IEnumerable, so points are read by
	/// index only.
	/// </summary>
	[ComImport]
	[Guid("0CCA1C2F-7549-466C-8B67-19F5E3F53C2B")]
	[InterfaceType(ComInterfaceType.InterfaceIsDual)]
	[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
	[DefaultMember("Item")]
	public interface IUIX_PolygonSrc
	{
		/// <summary>
		/// Explicit accessors for the default Item member, DispId 0; the setter passes the point by
		/// reference, so a C# indexer cannot express it.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[SpecialName]
		[TypeLibFunc((short)512)]
		[DispId(0)]
		tagPOINTF get_Item([In] [ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);
		
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[SpecialName]
		[TypeLibFunc((short)512)]
		[DispId(0)]
		void set_Item([In] [ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In] ref tagPOINTF stItem);
		
		/// <summary>
		/// Count is the bound for get_Item and set_Item, which take the same uint index type.
		/// </summary>
		[DispId(1610743810)]
		[ComAliasName("PDFXEdit.ULONG_T")]
		uint Count
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610743810)]
			[return: ComAliasName("PDFXEdit.ULONG_T")]
			get;
		}
		
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(1610743811)]
		void Clear();
		
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(1610743812)]
		void Remove([In] [ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In] [ComAliasName("PDFXEdit.ULONG_T")] uint nCount = 1u);
		
		/// <summary>
		/// Insert takes a first point by reference with a count defaulting to 1, and the index
		/// defaults to uint.MaxValue when omitted.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(1610743813)]
		void Insert([In] ref tagPOINTF stItems, [In] [ComAliasName("PDFXEdit.ULONG_T")] uint nCount = 1u, [In] [ComAliasName("PDFXEdit.ULONG_T")] uint nIndex = 4294967295u);
		
		/// <summary>
		/// The defaults follow the same pattern as IUIX_PolyPolygonSrc.InsertFrom: start 0, count
		/// uint.MaxValue, destination uint.MaxValue.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(1610743814)]
		void InsertFrom([In] [MarshalAs(UnmanagedType.Interface)] IUIX_PolygonSrc pSrc, [In] [ComAliasName("PDFXEdit.ULONG_T")] uint nStartSrcIndex = 0u, [In] [ComAliasName("PDFXEdit.ULONG_T")] uint nSrcItemsCount = 4294967295u, [In] [ComAliasName("PDFXEdit.ULONG_T")] uint nDstIndex = 4294967295u);
		
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(1610743815)]
		void CopyFrom([In] [MarshalAs(UnmanagedType.Interface)] IUIX_PolygonSrc pSrc);
	}
	
	/// <summary>
	/// The interface is IUnknown-only rather than dual, so Unhold is reached by vtable slot alone
	/// and carries no DispId.
	/// </summary>
	[ComImport]
	[Guid("5834AB57-13A8-41BF-BE06-506EEAC4D15F")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IUIX_PopupsHolder
	{
		/// <summary>
		/// Releases the hold on popups that this holder keeps in place.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void Unhold();
	}
	
	/// <summary>
	/// As with IUIX_Picture, the inherited IUIX_ObjImpl members are declared again first, in the
	/// same order and at the same DispIds, to keep the vtable aligned.
	/// </summary>
	[ComImport]
	[Guid("4EDC5163-6E6C-411C-994F-FD3FD74483DE")]
	[InterfaceType(ComInterfaceType.InterfaceIsDual)]
	[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
	public interface IUIX_Progress : IUIX_ObjImpl
	{
		[DispId(1610743808)]
		IUIX_Obj Obj
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610743808)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(1610743809)]
		void OnPreEvent([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In] [MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
		
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(1610743810)]
		void OnEvent([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In] [MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
		
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(1610743811)]
		void OnPostEvent([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In] [MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
		
		/// <summary>
		/// Size and Pos are both doubles; this interface declares no rule linking one to the other,
		/// such as Pos staying within Size.
		/// </summary>
		[DispId(1610809344)]
		double Size
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610809344)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610809344)]
			[param: In]
			set;
		}
		
		[DispId(1610809346)]
		double Pos
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610809346)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610809346)]
			[param: In]
			set;
		}
		
		/// <summary>
		/// State is a bare int with no enum attached in this declaration.
		/// </summary>
		[DispId(1610809348)]
		int State
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610809348)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610809348)]
			[param: In]
			set;
		}
		
		/// <summary>
		/// Read-only: the progress monitor tied to this element, and it cannot be replaced through
		/// this interface.
		/// </summary>
		[DispId(1610809350)]
		IProgressMon Monitor
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[DispId(1610809350)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
	}
}
