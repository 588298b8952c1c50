/*
 * Declares the COM contract for one item in a UI layout tree, exposed to .NET as a dual interface
 * so calls can go through its vtable or through IDispatch using the DispId on each member. Child
 * items are reached either with foreach, through the enumerator, or with Count and the default
 * indexer, and GetItemIndex maps a child back to its position. Parent returns another item of this
 * same interface. The other members read or change the item's visibility, style, size, placement
 * and text, and each call is forwarded by the runtime to the unmanaged implementation.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
	[ComImport]
	[Guid("CD3E64CE-677F-4A57-89A3-08250712CCF2")]
	[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
	public interface IUIX_LayoutItem : System.Collections.IEnumerable
	{
		/// <summary>
		/// DispId -4 is the standard COM enumeration slot, and the custom marshaler wraps the
		/// returned IEnumVARIANT as an IEnumerator, which is what makes foreach over an item work;
		/// Restricted hides it from type-library browsers.
		/// </summary>
		[DispId(-4)]
		[TypeLibFunc(TypeLibFuncFlags.FRestricted)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		new System.Collections.IEnumerator GetEnumerator();

		/// <summary>
		/// DispId 0 makes the indexer the default member, so late-bound callers reach it without
		/// naming it; the index is a uint, so a negative value cannot be passed.
		/// </summary>
		[DispId(0)]
		IUIX_LayoutItem this[[In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex]
		{
			[DispId(0)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			[TypeLibFunc(TypeLibFuncFlags.FUiDefault)]
			get;
		}

		/// <summary>
		/// Walking indexes 0 through Count - 1 with the indexer is the index-based alternative to
		/// the enumerator.
		/// </summary>
		[DispId(1610743810)]
		[ComAliasName("PDFXEdit.ULONG_T")]
		uint Count
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610743810)]
			[return: ComAliasName("PDFXEdit.ULONG_T")]
			get;
		}

		/// <summary>
		/// The result is a signed int while the indexer takes a uint, so reusing it as an index
		/// needs an explicit cast.
		/// </summary>
		[DispId(1610743811)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		int GetItemIndex([In][MarshalAs(UnmanagedType.Interface)] IUIX_LayoutItem pItem);

		[DispId(1610743812)]
		IUIX_LayoutItem Parent
		{
			[DispId(1610743812)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		[DispId(1610743813)]
		bool Visible
		{
			[DispId(1610743813)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610743814)]
		IUIX_Obj Obj
		{
			[DispId(1610743814)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		/// <summary>
		/// Style replaces the whole value at once, whereas SetStyle below also takes a mask.
		/// </summary>
		[DispId(1610743815)]
		int Style
		{
			[DispId(1610743815)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[DispId(1610743815)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: In]
			set;
		}

		[DispId(1610743817)]
		bool Hidden
		{
			[DispId(1610743817)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610743818)]
		tagRECT Rect
		{
			[DispId(1610743818)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610743819)]
		int ID
		{
			[DispId(1610743819)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		/// <summary>
		/// FixedSize is a raw get_/set_ pair marked SpecialName, not a C# property, because the
		/// setter takes the size by ref; both halves share one DispId, so late-bound clients still
		/// see one property.
		/// </summary>
		[DispId(1610743820)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		tagSIZE get_FixedSize();

		[DispId(1610743820)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_FixedSize([In] ref tagSIZE nSize);

		/// <summary>
		/// Strings cross as BSTRs in both directions, which is how COM automation passes text.
		/// </summary>
		[DispId(1610743822)]
		string Title
		{
			[DispId(1610743822)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[DispId(1610743822)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(1610743824)]
		string Tooltip
		{
			[DispId(1610743824)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[DispId(1610743824)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(1610743826)]
		bool IsContainer
		{
			[DispId(1610743826)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610743827)]
		bool IsClient
		{
			[DispId(1610743827)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610743828)]
		string CustomTag
		{
			[DispId(1610743828)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[DispId(1610743828)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		/// <summary>
		/// The size goes by reference to match the native pointer parameter; nFlags is a plain int
		/// whose values are not defined in this interface.
		/// </summary>
		[DispId(1610743830)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Resize([In] ref tagSIZE nNewSize, [In] int nFlags);

		[DispId(1610743831)]
		bool IsFloating
		{
			[DispId(1610743831)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		/// <summary>
		/// With Optional and DefaultParameterValue(false), callers may omit bForce, and false is
		/// sent in its place.
		/// </summary>
		[DispId(1610743832)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void MakeFloating([In][Optional][DefaultParameterValue(false)] bool bForce);

		/// <summary>
		/// Same as MakeFloating, but with an explicit position rectangle passed by reference.
		/// </summary>
		[DispId(1610743833)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void MakeFloating2([In] ref tagRECT stPos, [In][Optional][DefaultParameterValue(false)] bool bForce);

		[DispId(1610743834)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Show();

		[DispId(1610743835)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Hide([In][Optional][DefaultParameterValue(false)] bool bAnimated);

		/// <summary>
		/// If nStyleMask is omitted, 0 is sent for it.
		/// </summary>
		[DispId(1610743836)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetStyle([In] int nStyle, [In][Optional][DefaultParameterValue(0)] int nStyleMask);

		[DispId(1610743837)]
		bool IsFullScreen
		{
			[DispId(1610743837)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610743838)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void CancelFullScreen();

		[DispId(1610743839)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void MakeFullScreen();

		/// <summary>
		/// Unlike the bool options, stPos is optional but declares no default value.
		/// </summary>
		[DispId(1610743840)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void MakeFullScreen2([In][Optional] ref tagPOINT stPos);

		[DispId(1610743841)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Remove();

		[DispId(1610743842)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Highlight();

		[DispId(1610743843)]
		bool Minimized
		{
			[DispId(1610743843)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		/// <summary>
		/// bAnimated defaults to false, as it does in Hide.
		/// </summary>
		[DispId(1610743844)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Minimize([In][Optional][DefaultParameterValue(false)] bool bAnimated);
	}
}
