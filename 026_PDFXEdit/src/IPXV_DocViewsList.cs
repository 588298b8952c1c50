/*
 * Declares a read-only COM collection of document views that can be counted, indexed and
 * enumerated with foreach.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace PDFXEdit
{
	[Guid("2F114962-0BD3-46E4-9128-B8AE21D8BA5D")]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual)]
	public interface IPXV_DocViewsList : IEnumerable
	{
		/// <summary>
		/// DispId -4 is the standard COM new-enum member, and the custom marshaler wraps the
		/// returned IEnumVARIANT as an IEnumerator.
		/// </summary>
		[DispId(-4)]
		[TypeLibFunc(TypeLibFuncFlags.FRestricted)]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		[MethodImpl(MethodImplOptions.InternalCall)]
		new IEnumerator GetEnumerator();

		/// <summary>
		/// DispId 0 makes this the default member, so late-bound callers can index the list
		/// directly. The index is unsigned.
		/// </summary>
		[DispId(0)]
		IPXV_DocumentView this[[In] [ComAliasName("PDFXEdit.ULONG_T")] uint nIndex]
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(0)]
			[TypeLibFunc(TypeLibFuncFlags.FUiDefault)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		[DispId(1610743810)]
		[ComAliasName("PDFXEdit.ULONG_T")]
		uint Count
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610743810)]
			[return: ComAliasName("PDFXEdit.ULONG_T")]
			get;
		}
	}
}
