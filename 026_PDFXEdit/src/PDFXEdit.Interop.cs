/*
 * Declares COM interfaces that let managed code call native objects, mostly from the PDFXEdit type
 * library plus the Windows running object table and stream interfaces. Each interface is marked
 * ComImport with a fixed GUID, so the runtime casts native pointers to it and routes calls through
 * the object's vtable. The InternalCall stubs have no managed bodies, since the runtime generates
 * the calls, and failing HRESULTs come back as exceptions because PreserveSig is not set. Several
 * interfaces reference each other, such as IStream passing IStream and IRangeHelper copying from
 * another IRangeHelper.
 */
using System;
using System.Security;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
	// PDFXEdit.IProgressMon
	[ComImport()]
	[GuidAttribute("E663B47E-D10C-4690-B1EE-1BDB10C73EBE")]
	[InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
	[TypeLibTypeAttribute(TypeLibTypeFlags.FNonExtensible)]
	public interface IProgressMon
	{
		/// <summary>
		/// Members of a ComImport interface map to vtable slots in declaration order, so inserting,
		/// removing or reordering any member here shifts every later call onto the wrong native
		/// function. A getter and setter of one property share a single DispId.
		/// </summary>
		[DispIdAttribute(0x60010000)]
		double Duration { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
		[DispIdAttribute(0x60010002)]
		double Pos { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
		/// <summary>
		/// Methods without DispIdAttribute are still reachable through the vtable, which is how
		/// calls from .NET are made on this dual interface.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetText([In, MarshalAs(UnmanagedType.BStr)] string sText);
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetTitle([In, MarshalAs(UnmanagedType.BStr)] string sTitle);
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetStatusText([In, MarshalAs(UnmanagedType.BStr)] string sStatusText);
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetButtonTitle([In, MarshalAs(UnmanagedType.BStr)] string sButtonTitle);
		[DispIdAttribute(0x60010008)]
		[ComAliasName("PDFXEdit.ULONG_T")]
		uint Style { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, ComAliasName("PDFXEdit.ULONG_T")] set; }
		/// <summary>
		/// Takes both a value and a mask, unlike the Style setter, which takes only a value.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetStyle([In, ComAliasName("PDFXEdit.ULONG_T")] uint nStyle, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nStyleMask);
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Start();
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Stop();
		[DispIdAttribute(0x6001000D)]
		bool Canceled { [MethodImpl(MethodImplOptions.InternalCall)] get; }
		/// <summary>
		/// The interface pointer is marshalled as a runtime callable wrapper, so the caller holds a
		/// COM reference until that wrapper is released.
		/// </summary>
		[DispIdAttribute(0x6001000E)]
		IFlag CancelFlag { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
	}

	// PDFXEdit.IRangeHelper
	[ComImport()]
	[GuidAttribute("7F6E91C4-12B5-4E2F-9C2B-479EF525A9F7")]
	[TypeLibTypeAttribute(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual)]
	public interface IRangeHelper
	{
		/// <summary>
		/// Dual interface declared through type-library flags; the getters and setters repeat the
		/// DispId of their property so late-bound IDispatch calls and vtable calls reach the same
		/// member.
		/// </summary>
		[DispIdAttribute(0x60020000)]
		RangeType Type { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x60020000)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x60020000)] [param: In] set; }
		[DispIdAttribute(0x60020002)]
		RangeType Filter { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x60020002)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x60020002)] [param: In] set; }
		[DispIdAttribute(0x60020004)]
		bool HasExact { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x60020004)] get; }
		[DispIdAttribute(0x60020005)]
		string ExactStr { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x60020005)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x60020005)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
		[DispIdAttribute(0x60020007)]
		string InputExactStr { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x60020007)] [return: MarshalAs(UnmanagedType.BStr)] get; }
		[DispIdAttribute(0x60020008)]
		bool HasArray { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x60020008)] get; }
		/// <summary>
		/// GetArray fills a caller-supplied INumArray instead of returning a new one, so the caller
		/// owns and creates the container.
		/// </summary>
		[DispIdAttribute(0x60020009)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void GetArray([In, MarshalAs(UnmanagedType.Interface)] INumArray pArr);
		[DispIdAttribute(0x6002000A)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetArray([In, MarshalAs(UnmanagedType.Interface)] INumArray pArr);
		[DispIdAttribute(0x6002000B)]
		[ComAliasName("PDFXEdit.ULONG_T")]
		uint Current { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x6002000B)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x6002000B)] [param: In, ComAliasName("PDFXEdit.ULONG_T")] set; }
		/// <summary>
		/// CurrentRect is declared as a get_/set_ method pair marked SpecialName instead of a C#
		/// property, because a property setter cannot take its value by ref, and the native setter
		/// expects a pointer to the PXC_Rect struct.
		/// </summary>
		[DispIdAttribute(0x6002000D)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		PXC_Rect get_CurrentRect();
		[DispIdAttribute(0x6002000D)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		void set_CurrentRect([In] ref PXC_Rect stRect);
		[DispIdAttribute(0x6002000F)]
		bool HasCurrent { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x6002000F)] get; }
		[DispIdAttribute(0x60020010)]
		bool HasCurrentRect { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x60020010)] get; }
		/// <summary>
		/// The rectangle goes in by ref, meaning a pointer to the struct, paired with a ULONG
		/// index.
		/// </summary>
		[DispIdAttribute(0x60020011)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetCustomRect([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In] ref PXC_Rect stRect);
		/// <summary>
		/// Both results come back through out parameters, as the native method returns only an
		/// HRESULT.
		/// </summary>
		[DispIdAttribute(0x60020012)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void GetCustomRect([ComAliasName("PDFXEdit.ULONG_T")] out uint nIndex, out PXC_Rect stRect);
		[DispIdAttribute(0x60020013)]
		bool HasCustomRect { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x60020013)] get; }
		[DispIdAttribute(0x60020014)]
		bool Reversed { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x60020014)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x60020014)] [param: In] set; }
		[DispIdAttribute(0x60020016)]
		[ComAliasName("PDFXEdit.ULONG_T")]
		uint MaxSize { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x60020016)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x60020016)] [param: In, ComAliasName("PDFXEdit.ULONG_T")] set; }
		[DispIdAttribute(0x60020018)]
		[ComAliasName("PDFXEdit.ULONG_T")]
		uint Size { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x60020018)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
		[DispIdAttribute(0x60020019)]
		bool IsEmpty { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x60020019)] get; }
		[DispIdAttribute(0x6002001A)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Cleanup();
		/// <summary>
		/// When called without an argument, nDefaultType is RangeType_All through the optional
		/// default value.
		/// </summary>
		[DispIdAttribute(0x6002001B)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Fixup([In, Optional, DefaultParameterValue(RangeType.RangeType_All)] RangeType nDefaultType);
		[DispIdAttribute(0x6002001C)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void MakeSimple([In, ComAliasName("PDFXEdit.ULONG_T")] uint nBegin, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nEnd);
		[DispIdAttribute(0x6002001D)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void GetIndexes([In, MarshalAs(UnmanagedType.Interface)] IBitSet pBitSet);
		/// <summary>
		/// Unlike GetIndexes, this fills a number array, and bUniqueOnly defaults to true when
		/// omitted.
		/// </summary>
		[DispIdAttribute(0x6002001E)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void GetIndexes2([In, MarshalAs(UnmanagedType.Interface)] INumArray pIndexes, [In, Optional, DefaultParameterValue(true)] bool bUniqueOnly);
		/// <summary>
		/// Takes no position argument, so successive calls rely on enumeration state kept inside
		/// the COM object. The bool result and the outs are all the caller sees of each step.
		/// </summary>
		[DispIdAttribute(0x6002001F)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool EnumIndexes([In] bool bStartEnum, [ComAliasName("PDFXEdit.ULONG_T")] out uint nIndex, [Optional, DefaultParameterValue(false), Out] out bool bNewRange);
		/// <summary>
		/// The CoAUX_Cab class type is marshalled as an interface pointer, so the native side
		/// receives the object's COM interface, not a copy of its data.
		/// </summary>
		[DispIdAttribute(0x60020020)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Load([In, MarshalAs(UnmanagedType.Interface)] CoAUX_Cab pSrcParams, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nRangeFeatures);
		[DispIdAttribute(0x60020021)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Save([In, MarshalAs(UnmanagedType.Interface)] CoAUX_Cab pDstParams);
		/// <summary>
		/// pSrc is another IRangeHelper, passed as an interface pointer.
		/// </summary>
		[DispIdAttribute(0x60020022)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void CopyFrom([In, MarshalAs(UnmanagedType.Interface)] IRangeHelper pSrc);
	}

	// PDFXEdit.IScopeTable
	[ComImport()]
	[GuidAttribute("AFE955F3-4ADE-4C79-B40A-8DD1955A328F")]
	[TypeLibTypeAttribute(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual)]
	public interface IScopeTable
	{
		/// <summary>
		/// sKey is marshalled as a null-terminated UTF-16 pointer (LPWStr), not a BSTR, so the
		/// native side receives no length prefix.
		/// </summary>
		[DispIdAttribute(0x60020000)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		int GetValue([In, MarshalAs(UnmanagedType.LPWStr)] string sKey);
		[DispIdAttribute(0x60020001)]
		int DefValue { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x60020001)] get; }
		[DispIdAttribute(0x60020002)]
		int Count { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x60020002)] get; }
		/// <summary>
		/// The key arrives as a BSTR that the marshaler converts to a managed string and then
		/// frees.
		/// </summary>
		[DispIdAttribute(0x60020003)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void GetItem([In] int nIndex, [MarshalAs(UnmanagedType.BStr)] out string sKey, out int nValue);
	}
	/// <summary>
	/// Callback interface with Dual layout; because it is ComImport, a managed class implementing
	/// it can be handed to native code, which calls it through this same vtable order.
	/// </summary>
	[ComImport()]
	[GuidAttribute("3A72CF63-DFA2-4B82-9797-DD14EF321C51")]
	[InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
	[TypeLibTypeAttribute(TypeLibTypeFlags.FNonExtensible)]
	public interface ISpellCheckCallbacks
	{
		[DispIdAttribute(0x60010000)]
		int Capabilities { [MethodImpl(MethodImplOptions.InternalCall)] get; }
		/// <summary>
		/// bAsyncCheck is optional and defaults to false.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		int CheckWord([In, ComAliasName("PDFXEdit.ULONG_T")] uint nLangID, [In, MarshalAs(UnmanagedType.BStr)] string sWord, [In, Optional, DefaultParameterValue(false)] bool bAsyncCheck);
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IWords GetSuggestions([In, ComAliasName("PDFXEdit.ULONG_T")] uint nLangID, [In, MarshalAs(UnmanagedType.BStr)] string sWord);
		[MethodImpl(MethodImplOptions.InternalCall)]
		void AddNewWord([In, MarshalAs(UnmanagedType.BStr)] string sWord, [In, Optional, DefaultParameterValue(false)] bool bIgnore);
		/// <summary>
		/// The word is passed as a raw wide-character pointer together with an explicit length
		/// nWordLen, so the native side reads nWordLen characters. nDesiredLangID defaults to 0u
		/// when omitted.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasName("PDFXEdit.ULONG_T")]
		uint GetLang([In, MarshalAs(UnmanagedType.LPWStr)] string sWord, [In] int nWordLen, [In, Optional, DefaultParameterValue(0u), ComAliasName("PDFXEdit.ULONG_T")] uint nDesiredLangID);
		/// <summary>
		/// Results go into the caller-provided IBitSet rather than being returned.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void GetHyphens([In, MarshalAs(UnmanagedType.LPWStr)] string sWord, [In] int nWordLen, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nLangID, [In, MarshalAs(UnmanagedType.Interface)] IBitSet pPositions);
	}
	/// <summary>
	/// Dual interface wrapping a single BSTR string value, marked as the default UI member.
	/// </summary>
	[ComImport()]
	[GuidAttribute("D1CB9426-FA08-4829-8470-C8C7FF7F7A00")]
	[TypeLibTypeAttribute(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual)]
	public interface IString
	{
		/// <summary>
		/// Value carries FUiDefault, making it the default member in the type library; both
		/// accessors marshal as BSTR.
		/// </summary>
		[DispIdAttribute(0x60020000)]
		string Value { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x60020000)] [TypeLibFunc(TypeLibFuncFlags.FUiDefault)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x60020000)] [TypeLibFunc(TypeLibFuncFlags.FUiDefault)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
		[DispIdAttribute(0x60020002)]
		bool IsEmpty { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(0x60020002)] get; }
		[DispIdAttribute(0x60020003)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Empty();
	}

	// PDFXEdit.IRunningObjectTable
	[ComImport()]
	[GuidAttribute("00000010-0000-0000-C000-000000000046")]
	[InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IRunningObjectTable
	{
		/// <summary>
		/// Uses the standard COM running object table GUID with an IUnknown-only layout, so it has
		/// no DispIds. punkObject is passed as raw IUnknown, and pdwRegister receives the token
		/// that Revoke later needs.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Register([In] uint grfFlags, [In, MarshalAs(UnmanagedType.IUnknown)] object punkObject, [In, MarshalAs(UnmanagedType.Interface)] IMoniker pmkObjectName, out uint pdwRegister);
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Revoke([In] uint dwRegister);
		/// <summary>
		/// Declared void, so the result is visible only as success or a thrown exception for a
		/// failing HRESULT.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void IsRunning([In, MarshalAs(UnmanagedType.Interface)] IMoniker pmkObjectName);
		[MethodImpl(MethodImplOptions.InternalCall)]
		void GetObject([In, MarshalAs(UnmanagedType.Interface)] IMoniker pmkObjectName, [MarshalAs(UnmanagedType.IUnknown)] out object ppunkObject);
		/// <summary>
		/// _FILETIME goes by ref, meaning a pointer to the struct as in the native signature.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void NoteChangeTime([In] uint dwRegister, [In] ref _FILETIME pfiletime);
		[MethodImpl(MethodImplOptions.InternalCall)]
		void GetTimeOfLastChange([In, MarshalAs(UnmanagedType.Interface)] IMoniker pmkObjectName, out _FILETIME pfiletime);
		[MethodImpl(MethodImplOptions.InternalCall)]
		void EnumRunning([MarshalAs(UnmanagedType.Interface)] out IEnumMoniker ppenumMoniker);
	}
	/// <summary>
	/// The CLR does not place members of a base ComImport interface into the derived vtable, so
	/// IStream repeats the two ISequentialStream methods first to keep its slots aligned with the
	/// native layout.
	/// </summary>
	[ComImport()]
	[GuidAttribute("0000000C-0000-0000-C000-000000000046")]
	[InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IStream : ISequentialStream
	{
		/// <summary>
		/// pv is marshalled as a pointer to a byte, and cb gives the byte count used by the native
		/// side. pcbRead reports how many bytes were read.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void RemoteRead(out byte pv, [In] uint cb, out uint pcbRead);
		[MethodImpl(MethodImplOptions.InternalCall)]
		void RemoteWrite([In] ref byte pv, [In] uint cb, out uint pcbWritten);
		/// <summary>
		/// The move distance is a signed _LARGE_INTEGER while the resulting position is an unsigned
		/// _ULARGE_INTEGER, both passed by value or out as structs.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void RemoteSeek([In] _LARGE_INTEGER dlibMove, [In] uint dwOrigin, out _ULARGE_INTEGER plibNewPosition);
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetSize([In] _ULARGE_INTEGER libNewSize);
		/// <summary>
		/// pstm is another IStream; pcbRead and pcbWritten report the two counts separately.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void RemoteCopyTo([In, MarshalAs(UnmanagedType.Interface)] IStream pstm, [In] _ULARGE_INTEGER cb, out _ULARGE_INTEGER pcbRead, out _ULARGE_INTEGER pcbWritten);
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Commit([In] uint grfCommitFlags);
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Revert();
		[MethodImpl(MethodImplOptions.InternalCall)]
		void LockRegion([In] _ULARGE_INTEGER libOffset, [In] _ULARGE_INTEGER cb, [In] uint dwLockType);
		[MethodImpl(MethodImplOptions.InternalCall)]
		void UnlockRegion([In] _ULARGE_INTEGER libOffset, [In] _ULARGE_INTEGER cb, [In] uint dwLockType);
		/// <summary>
		/// grfStatFlag is passed through as a raw uint, and the result fills a tagSTATSTG struct.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Stat(out tagSTATSTG pstatstg, [In] uint grfStatFlag);
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Clone([MarshalAs(UnmanagedType.Interface)] out IStream ppstm);
	}
	/// <summary>
	/// Base of IStream, with the standard COM GUID. Its two methods must match the first two slots
	/// IStream redeclares, in the same order and with the same signatures.
	/// </summary>
	[ComImport]
	[GuidAttribute("0C733A30-2A1C-11CE-ADE5-00AA0044773D")]
	[InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIUnknown)]
	public interface ISequentialStream
	{
		/// <summary>
		/// Same marshalling as IStream.RemoteRead: a byte pointer, a count cb and the number of
		/// bytes actually read.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void RemoteRead(out byte pv, [In] uint cb, out uint pcbRead);
		[MethodImpl(MethodImplOptions.InternalCall)]
		void RemoteWrite([In] ref byte pv, [In] uint cb, out uint pcbWritten);
	}
}
