/*
 * Declares a callback that native layout loading calls to get a UI object for a layout item; the
 * .NET implementation hands the object back through the out parameter. It derives only from
 * IUnknown, so it binds by vtable order, not by DispId.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
	[ComImport]
	[Guid("FAF26053-1649-4FED-82A4-9941C93B463E")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IUIX_LayoutLoadCallback
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		void OnGetNewObj([In][MarshalAs(UnmanagedType.Interface)] IUIX_Layout pLayout, [In][MarshalAs(UnmanagedType.Interface)] IUIX_Obj pParent, [In][MarshalAs(UnmanagedType.Interface)] IUIX_LayoutItem pItem, [In][MarshalAs(UnmanagedType.LPWStr)] string sCustomTag, [In] ref tagRECT stPos, [MarshalAs(UnmanagedType.Interface)] out IUIX_Obj pNewObj);
	}
}
