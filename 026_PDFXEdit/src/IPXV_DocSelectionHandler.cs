/*
 * Declares a callback interface, based on IUnknown rather than dual, through which
 * selection-specific logic answers capability questions, shows property and rename dialogs, and is
 * told when handling of a selection starts, stops or changes. With no DispIds, its methods are
 * matched only by vtable position, so their order must not change.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace PDFXEdit
{
	[Guid("D8CB3982-DD8C-4738-936D-7F5F9472EAC7")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FNonExtensible)]
	public interface IPXV_DocSelectionHandler
	{
		/// <summary>
		/// Every method takes the document and the selection as a pair. Because PreserveSig is not
		/// set, the bool results come back as the COM retval, and a failing HRESULT becomes an
		/// exception.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool IsSelHandler([In] [MarshalAs(UnmanagedType.Interface)] IPXV_Document pDoc, [In] [MarshalAs(UnmanagedType.Interface)] IPXV_DocSelection pDocSel);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void OnStartSelHandling([In] [MarshalAs(UnmanagedType.Interface)] IPXV_Document pDoc, [In] [MarshalAs(UnmanagedType.Interface)] IPXV_DocSelection pNewDocSel);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void OnStopSelHandling([In] [MarshalAs(UnmanagedType.Interface)] IPXV_Document pDoc, [In] [MarshalAs(UnmanagedType.Interface)] IPXV_DocSelection pOldDocSel);

		[MethodImpl(MethodImplOptions.InternalCall)]
		bool CanShowSelProps([In] [MarshalAs(UnmanagedType.Interface)] IPXV_Document pDoc, [In] [MarshalAs(UnmanagedType.Interface)] IPXV_DocSelection pDocSel, bool bDlg);

		/// <summary>
		/// hWndParent is a 32-bit HANDLE_T, and nFlags defaults to 0, as in ShowRenameSelDlg.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void ShowSelPropsDlg([In] [MarshalAs(UnmanagedType.Interface)] IPXV_Document pDoc, [In] [MarshalAs(UnmanagedType.Interface)] IPXV_DocSelection pDocSel, [In] [ComAliasName("PDFXEdit.HANDLE_T")] uint hWndParent, [In] [ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0u);

		[MethodImpl(MethodImplOptions.InternalCall)]
		bool CanRenameSel([In] [MarshalAs(UnmanagedType.Interface)] IPXV_Document pDoc, [In] [MarshalAs(UnmanagedType.Interface)] IPXV_DocSelection pDocSel);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void ShowRenameSelDlg([In] [MarshalAs(UnmanagedType.Interface)] IPXV_Document pDoc, [In] [MarshalAs(UnmanagedType.Interface)] IPXV_DocSelection pDocSel, [In] [ComAliasName("PDFXEdit.HANDLE_T")] uint hWndParent, [In] [ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0u);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void OnSelChanged([In] [MarshalAs(UnmanagedType.Interface)] IPXV_Document pDoc, [In] [MarshalAs(UnmanagedType.Interface)] IPXV_DocSelection pDocSel);
	}
}
