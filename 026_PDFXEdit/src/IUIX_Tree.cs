/*
 * Exposes a native tree control to .NET through COM interop, so every member has no managed body
 * and each call is forwarded by the runtime to the COM object. Callers reach items from Root and
 * walk the selection either with a first/next pair that shares a context object or with a
 * callback. They also read and set tree-wide appearance such as font, cue text and image,
 * alignments and item sizes. Three event methods share one sender-and-event signature, and a
 * lock/unlock pair sits beside the UpdatesLocked flag.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
	/// <summary>
	/// Casting a COM object to this interface queries it for this GUID, and the declaration order
	/// of members sets the vtable slots the runtime calls through. Reordering, inserting or
	/// removing members therefore sends calls to the wrong native methods.
	/// </summary>
	[Guid("69E71C54-93FD-403B-BED2-E9B703EFCCF8")]
	[ComImport]
	[TypeLibType(4288)]
	public interface IUIX_Tree : IUIX_ObjImpl
	{
		/// <summary>
		/// These first four members use DispIds starting at 1610743808, while the tree members from
		/// Callbacks onward start at 1610809344.
		/// </summary>
		[DispId(1610743808)]
		IUIX_Obj Obj
		{
			[DispId(1610743808)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		[DispId(1610743809)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void OnPreEvent([MarshalAs(UnmanagedType.Interface)][In] IUIX_Obj pSender, [MarshalAs(UnmanagedType.Interface)][In] IUIX_Event pEvent);

		[DispId(1610743810)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void OnEvent([MarshalAs(UnmanagedType.Interface)][In] IUIX_Obj pSender, [MarshalAs(UnmanagedType.Interface)][In] IUIX_Event pEvent);

		[DispId(1610743811)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void OnPostEvent([MarshalAs(UnmanagedType.Interface)][In] IUIX_Obj pSender, [MarshalAs(UnmanagedType.Interface)][In] IUIX_Event pEvent);

		/// <summary>
		/// A read-write property uses one DispId for both get and set, and the next member's DispId
		/// then skips by two. For example, Callbacks is 1610809344 and NotifyTarget is 1610809346,
		/// while read-only Root at 1610809350 is followed directly by 1610809351.
		/// </summary>
		[DispId(1610809344)]
		IUIX_TreeCallbacks Callbacks
		{
			[DispId(1610809344)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			[DispId(1610809344)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		[DispId(1610809346)]
		IUIX_Obj NotifyTarget
		{
			[DispId(1610809346)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			[DispId(1610809346)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		[DispId(1610809348)]
		IUIX_Font Font
		{
			[DispId(1610809348)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			[DispId(1610809348)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		[DispId(1610809350)]
		IUIX_TreeItem Root
		{
			[DispId(1610809350)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		[DispId(1610809351)]
		bool UpdatesLocked
		{
			[DispId(1610809351)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		/// <summary>
		/// UnLockUpdates is the matching call, and UpdatesLocked reads the resulting state rather
		/// than changing it.
		/// </summary>
		[DispId(1610809352)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void LockUpdates();

		[DispId(1610809353)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void UnLockUpdates();

		/// <summary>
		/// The point goes by reference with In, so the struct is passed by pointer and not copied
		/// back. nItemHT is an extra out value that callers can leave unused.
		/// </summary>
		[DispId(1610809354)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_TreeItem HitTest([In] ref tagPOINT stPos, [Optional][DefaultParameterValue(0)] out int nItemHT);

		[DispId(1610809355)]
		bool HasSel
		{
			[DispId(1610809355)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610809356)]
		bool HasSingleSel
		{
			[DispId(1610809356)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610809357)]
		bool HasMultSel
		{
			[DispId(1610809357)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		/// <summary>
		/// The opaque object returned through pEnumCtx must be kept and passed unchanged to each
		/// GetNextSelItem call for the same walk. GetSel is the callback-based alternative to this
		/// pair.
		/// </summary>
		[DispId(1610809358)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_TreeItem GetFirstSelItem([Optional][MarshalAs(UnmanagedType.IUnknown)][IUnknownConstant] out object pEnumCtx);

		[DispId(1610809359)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_TreeItem GetNextSelItem([In][MarshalAs(UnmanagedType.IUnknown)] object pEnumCtx);

		[DispId(1610809360)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void GetSel([MarshalAs(UnmanagedType.Interface)][In] IUIX_TreeGetSelCallback pEnumSelClbk);

		[DispId(1610809361)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void ClearSel();

		[DispId(1610809362)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void GetHotItem([MarshalAs(UnmanagedType.Interface)] out IUIX_TreeItem pItem, [Optional][DefaultParameterValue(0)] out int nItemHT);

		/// <summary>
		/// Declared as raw get_/set_ methods sharing DispId 1610809363 instead of a C# property,
		/// because the setter takes the size by ref, which a property setter cannot. Callers invoke
		/// these two methods directly.
		/// </summary>
		[DispId(1610809363)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		tagSIZE get_ItemImageSize();

		[DispId(1610809363)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		void set_ItemImageSize([In] ref tagSIZE nImageSize);

		/// <summary>
		/// GetItemMinMaxHeight returns the same two bounds through out parameters, in the same
		/// order as here.
		/// </summary>
		[DispId(1610809365)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetItemMinMaxHeight([In] int nMinHeight, [In] int nMaxHeight);

		[DispId(1610809366)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void GetItemMinMaxHeight(out int nMinHeight, out int nMaxHeight);

		[DispId(1610809367)]
		bool IsEmpty
		{
			[DispId(1610809367)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(1610809368)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Clear();

		/// <summary>
		/// Crosses the boundary as a BSTR in both directions.
		/// </summary>
		[DispId(1610809369)]
		string CueText
		{
			[DispId(1610809369)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			[DispId(1610809369)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		[DispId(1610809371)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void ExpandAll([In] bool bExpand);

		/// <summary>
		/// C# writes default parameter values into each call site at compile time. So SelectAll()
		/// sends true and StopEditText() sends false, and changing a default here only affects
		/// callers once they are recompiled.
		/// </summary>
		[DispId(1610809372)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SelectAll([In] bool bVisibleOnly = true);

		[DispId(1610809373)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void RedrawAllItems();

		[DispId(1610809374)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void StopEditText([In] bool bCancel = false);

		[DispId(1610809375)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IUIX_TreeItem GetTextEditingItem();

		[DispId(1610809376)]
		IUIX_TreeItem HighlightedItem
		{
			[DispId(1610809376)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			[DispId(1610809376)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		/// <summary>
		/// Marshaled as plain IUnknown, so any COM object reference can be passed without a
		/// specific interface being requested.
		/// </summary>
		[DispId(1610809378)]
		object CueImage
		{
			[DispId(1610809378)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.IUnknown)]
			get;
			[param: In]
			[param: MarshalAs(UnmanagedType.IUnknown)]
			[DispId(1610809378)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		[DispId(1610809380)]
		double CueImageOpacity
		{
			[DispId(1610809380)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[param: In]
			[DispId(1610809380)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		[DispId(1610809382)]
		int CueImageAlign
		{
			[DispId(1610809382)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[param: In]
			[DispId(1610809382)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		/// <summary>
		/// Read-only: callers get the monitor object but cannot replace it through this interface.
		/// </summary>
		[DispId(1610809384)]
		IProgressMon ProgressMon
		{
			[DispId(1610809384)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		[DispId(1610809385)]
		int ProgressAlign
		{
			[DispId(1610809385)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[DispId(1610809385)]
			[param: In]
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		[DispId(1610809387)]
		int ItemImageAlign
		{
			[DispId(1610809387)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[param: In]
			[DispId(1610809387)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		/// <summary>
		/// The start point is passed by In reference, the same way as in HitTest.
		/// </summary>
		[DispId(1610809389)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void DoDragDrop([In] ref tagPOINT stStartPos);
	}
}
