/*
 * Exposes a COM event object for a document save, so managed code can read the generic event
 * fields and read or replace the save destination, file system, converter, progress monitor and
 * related parameters. Every call goes through COM interop to the native object. The interface is
 * dual, so members resolve both by DispId and by vtable position, and their declared order must
 * stay as it is. The members inherited from IEvent are repeated first because a ComImport
 * interface does not supply its base interface's vtable slots.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace PDFXEdit
{
	[Guid("5CC12C51-E255-427D-8385-10304C887256")]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual)]
	public interface IPXV_DocSaveEvent : IEvent
	{
		[DispId(1610743808)]
		int ID
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610743808)]
			get;
		}

		/// <summary>
		/// Settable, like Result, while ID, Param1, Param2 and ExData are read-only from managed
		/// code.
		/// </summary>
		[DispId(1610743809)]
		bool Handled
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610743809)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610743809)]
			[param: In]
			set;
		}

		/// <summary>
		/// PARAM_T is a type library alias that this declaration maps to a 32-bit unsigned value.
		/// </summary>
		[DispId(1610743811)]
		[ComAliasName("PDFXEdit.PARAM_T")]
		uint Param1
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610743811)]
			[return: ComAliasName("PDFXEdit.PARAM_T")]
			get;
		}

		[DispId(1610743812)]
		[ComAliasName("PDFXEdit.PARAM_T")]
		uint Param2
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610743812)]
			[return: ComAliasName("PDFXEdit.PARAM_T")]
			get;
		}

		[DispId(1610743813)]
		ICab ExData
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610743813)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		[DispId(1610743814)]
		[ComAliasName("PDFXEdit.PARAM_T")]
		uint Result
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610743814)]
			[return: ComAliasName("PDFXEdit.PARAM_T")]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610743814)]
			[param: In]
			[param: ComAliasName("PDFXEdit.PARAM_T")]
			set;
		}

		/// <summary>
		/// The save-specific members start here, in a DispId range separate from the inherited
		/// ones.
		/// </summary>
		[DispId(1610809344)]
		int Flags
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809344)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809344)]
			set;
		}

		/// <summary>
		/// Marshalled as a plain IUnknown and typed as object, so any COM object can be assigned
		/// and callers must cast the result to the interface they expect.
		/// </summary>
		[DispId(1610809346)]
		object Dest
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809346)]
			[return: MarshalAs(UnmanagedType.IUnknown)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809346)]
			[param: MarshalAs(UnmanagedType.IUnknown)]
			set;
		}

		[DispId(1610809348)]
		IAFS_FileSys DestFS
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809348)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809348)]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}

		/// <summary>
		/// DestConv and DestConvParams are separate settable members, so the converter and its
		/// parameter cab can be replaced independently.
		/// </summary>
		[DispId(1610809350)]
		IPXV_ExportConverter DestConv
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809350)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809350)]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}

		[DispId(1610809352)]
		ICab DestConvParams
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809352)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809352)]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}

		[DispId(1610809354)]
		IProgressMon ProgressMon
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809354)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809354)]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}

		[DispId(1610809356)]
		ICab AdvancedParams
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809356)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		/// <summary>
		/// Read-only window handle, carried as the 32-bit HANDLE_T alias.
		/// </summary>
		[DispId(1610809357)]
		[ComAliasName("PDFXEdit.HANDLE_T")]
		uint WndParent
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809357)]
			[return: ComAliasName("PDFXEdit.HANDLE_T")]
			get;
		}
	}
}
