/*
 * Declares the COM view of a document selection: its identity, state flags, clipboard checks and
 * actions, display control, and hooks for activation and for being attached to or detached from a
 * document. Each member dispatches through COM interop, and because the interface is dual, its
 * member order fixes the vtable layout.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace PDFXEdit
{
	[Guid("3405AD2D-C01C-4EE7-B551-5613AABFEFF2")]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual)]
	public interface IPXV_DocSelection
	{
		[DispId(1610743808)]
		int ID
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610743808)]
			get;
		}

		[DispId(1610743809)]
		int ClusterID
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610743809)]
			get;
		}

		[DispId(1610743810)]
		[ComAliasName("PDFXEdit.ULONG_T")]
		uint Flags
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610743810)]
			[return: ComAliasName("PDFXEdit.ULONG_T")]
			get;
		}

		[DispId(1610743811)]
		bool IsEmpty
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610743811)]
			get;
		}

		[DispId(1610743812)]
		bool IsVisible
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610743812)]
			get;
		}

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743813)]
		void Clear();

		/// <summary>
		/// CanCopy, CanPaste, CanCut and CanDelete pair with Copy, Paste, Cut and Delete below.
		/// Query the matching flag before invoking the action: the actions return nothing, so a
		/// failure HRESULT reaches managed code only as an exception.
		/// </summary>
		[DispId(1610743814)]
		bool CanCopy
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610743814)]
			get;
		}

		[DispId(1610743815)]
		bool CanPaste
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610743815)]
			get;
		}

		[DispId(1610743816)]
		bool CanCut
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610743816)]
			get;
		}

		[DispId(1610743817)]
		bool CanDelete
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610743817)]
			get;
		}

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743818)]
		void Copy();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743819)]
		void Paste();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743820)]
		void Cut();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743821)]
		void Delete();

		/// <summary>
		/// bAnimated defaults to false, so Show(true) shows the selection without animation. The C#
		/// compiler applies the default at the call site.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743822)]
		void Show([In] bool bShow, [In] bool bAnimated = false);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743823)]
		void EnsureVisible([In] bool bAllowSmoothScroll = false);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743824)]
		void Highlight();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743825)]
		void StopHighlighting();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743826)]
		void Redraw();

		/// <summary>
		/// OnActivate/OnDeactivate and OnAdd/OnRemove come in pairs. OnAdd receives the document
		/// taking ownership and OnRemove receives the one giving it up.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743827)]
		void OnActivate();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743828)]
		void OnDeactivate();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743829)]
		void OnAdd([MarshalAs(UnmanagedType.Interface)] IPXV_Document pNewOwner);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610743830)]
		void OnRemove([MarshalAs(UnmanagedType.Interface)] IPXV_Document pOldOwner);
	}
}
