/*
 * Declares managed bindings to COM interfaces of the PDFXEdit library: redaction entry lists and
 * their overlay styling, page renumbering callbacks, security handlers and policies, shadings,
 * soft masks and embedded sounds. None of these types holds managed state or logic. Each member is
 * an InternalCall that the runtime forwards to the native object through its IUnknown-based
 * vtable, converting arguments as the MarshalAs attributes direct. Because calls are bound by slot
 * position, the order of members in each interface must match the native layout.
 */
#pragma warning disable CA1050

using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.CustomMarshalers;

namespace PDFXEdit;

/// <summary>
/// The Guid is the interface ID the runtime passes to QueryInterface when a COM object is cast to
/// this type, so it must match the native definition exactly.
/// </summary>
[ComImport]
[Guid("A3032CAE-5BF4-4947-B141-0ACB7B058073")]
[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
[TypeLibType(TypeLibTypeFlags.FNonExtensible)]
public interface IPXC_RedactInfo
{
	/// <summary>
	/// On an IUnknown-based interface, calls go by vtable slot, so the DispId values here are
	/// type-library metadata only.
	/// </summary>
	[DispId(1)]
	[ComAliasName("PDFXEdit.ULONG_T")]
	uint Count
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasName("PDFXEdit.ULONG_T")]
		get;
	}

	/// <summary>
	/// FUiDefault marks this indexer as the interface's default member. Its index is an unsigned
	/// 32-bit value, so a negative int needs an explicit cast before it can be passed.
	/// </summary>
	[DispId(0)]
	IPXC_RedactEntry this[[In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex]
	{
		[TypeLibFunc(TypeLibFuncFlags.FUiDefault)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		get;
	}

	/// <summary>
	/// EnumeratorToEnumVariantMarshaler wraps the native enumerator as an IEnumerator. Because of
	/// this method, foreach works over the entries, with each item typed as object. FRestricted
	/// hides the method from scripting clients.
	/// </summary>
	[TypeLibFunc(TypeLibFuncFlags.FRestricted)]
	[MethodImpl(MethodImplOptions.InternalCall)]
	[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalTypeRef = typeof(EnumeratorToEnumVariantMarshaler))]
	IEnumerator GetEnumerator();

	[MethodImpl(MethodImplOptions.InternalCall)]
	void Clear();

	/// <summary>
	/// C# lets callers of a ComImport interface omit the optional ref quad. If nIndex is omitted,
	/// it is sent as 4294967295, which is uint.MaxValue. The created entry comes back as an
	/// IPXC_RedactEntry interface reference.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[return: MarshalAs(UnmanagedType.Interface)]
	IPXC_RedactEntry InsertNew(
		[In][Optional] ref PXC_QuadF stQuad,
		[In][ComAliasName("PDFXEdit.ULONG_T")][Optional][DefaultParameterValue(4294967295u)] uint nIndex);

	/// <summary>
	/// The overlay parameters are passed as an interface reference, so the marshaler does not copy
	/// their properties.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	void SetOverlayParams([In][MarshalAs(UnmanagedType.Interface)] IPXC_RedactOverlayParams pOverlayParams);

	/// <summary>
	/// In a COM interface method, a C# bool is marshaled by default as a two-byte VARIANT_BOOL.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	void SetCropMode([In] bool bIsCropMode);
}
/// <summary>
/// Each read-write property takes two consecutive vtable slots, getter first and then setter.
/// Inserting or reordering a property shifts every slot after it.
/// </summary>
[ComImport]
[Guid("F7C4875B-0B76-49B4-8E33-C6861240C146")]
[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
[TypeLibType(TypeLibTypeFlags.FNonExtensible)]
public interface IPXC_RedactOverlayParams
{
	[DispId(1610678272)]
	IColor FColor
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		get;
		[MethodImpl(MethodImplOptions.InternalCall)]
		[param: In]
		[param: MarshalAs(UnmanagedType.Interface)]
		set;
	}

	[DispId(1610678274)]
	IColor SColor
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		get;
		[MethodImpl(MethodImplOptions.InternalCall)]
		[param: In]
		[param: MarshalAs(UnmanagedType.Interface)]
		set;
	}

	/// <summary>
	/// Text crosses the boundary as a BSTR. On get, the marshaler converts the native string and
	/// frees the BSTR. On set, it allocates a BSTR for the duration of the call.
	/// </summary>
	[DispId(1610678276)]
	string Text
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		get;
		[MethodImpl(MethodImplOptions.InternalCall)]
		[param: In]
		[param: MarshalAs(UnmanagedType.BStr)]
		set;
	}

	[DispId(1610678278)]
	IPXC_Font Font
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		get;
		[MethodImpl(MethodImplOptions.InternalCall)]
		[param: In]
		[param: MarshalAs(UnmanagedType.Interface)]
		set;
	}

	/// <summary>
	/// FontSize, RepeatText and TextAlign carry no MarshalAs attribute. They are passed as an
	/// 8-byte double, a VARIANT_BOOL and a 32-bit int.
	/// </summary>
	[DispId(1610678280)]
	double FontSize
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		get;
		[MethodImpl(MethodImplOptions.InternalCall)]
		[param: In]
		set;
	}

	[DispId(1610678282)]
	IColor TextColor
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		get;
		[MethodImpl(MethodImplOptions.InternalCall)]
		[param: In]
		[param: MarshalAs(UnmanagedType.Interface)]
		set;
	}

	[DispId(1610678284)]
	bool RepeatText
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		get;
		[MethodImpl(MethodImplOptions.InternalCall)]
		[param: In]
		set;
	}

	/// <summary>
	/// No managed check limits the int assigned to TextAlign, so any accepted range is enforced
	/// only by the native side, if at all.
	/// </summary>
	[DispId(1610678286)]
	int TextAlign
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		get;
		[MethodImpl(MethodImplOptions.InternalCall)]
		[param: In]
		set;
	}

	[DispId(1610678288)]
	IPXC_XForm XForm
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		get;
		[MethodImpl(MethodImplOptions.InternalCall)]
		[param: In]
		[param: MarshalAs(UnmanagedType.Interface)]
		set;
	}

	/// <summary>
	/// A C# property setter cannot take a ref parameter, so Border is exposed as this get_/set_
	/// method pair, which callers invoke directly. Both methods keep the getter-then-setter slot
	/// order.
	/// </summary>
	[SpecialName]
	[MethodImpl(MethodImplOptions.InternalCall)]
	PXC_AnnotBorder get_Border();

	/// <summary>
	/// The border struct is passed by reference and marked In, so it is sent to the native side but
	/// not copied back.
	/// </summary>
	[SpecialName]
	[MethodImpl(MethodImplOptions.InternalCall)]
	void set_Border([In] ref PXC_AnnotBorder stBorder);
}
/// <summary>
/// A managed class can implement this interface and be handed to native code, which calls
/// RemapPageNumber and uses the returned int. A managed exception thrown here reaches the native
/// caller as a failure HRESULT.
/// </summary>
[ComImport]
[Guid("BC2654D2-1D08-4B2F-A2BA-BF3E2DC61CE1")]
[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
[TypeLibType(TypeLibTypeFlags.FNonExtensible)]
public interface IPXC_RemapCallback
{
	[MethodImpl(MethodImplOptions.InternalCall)]
	int RemapPageNumber([In] int nPage);
}
[ComImport]
[Guid("5E828ECC-FAC8-4D91-B334-E9F32746F2E8")]
[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
[TypeLibType(TypeLibTypeFlags.FNonExtensible)]
[ComConversionLoss]
public interface IPXC_SecurityHandler
{
	/// <summary>
	/// Features and Name are both read-only unsigned 32-bit values. Name is numeric here, not a
	/// string.
	/// </summary>
	[DispId(1610678272)]
	[ComAliasName("PDFXEdit.ULONG_T")]
	uint Features
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasName("PDFXEdit.ULONG_T")]
		get;
	}

	[DispId(1610678273)]
	[ComAliasName("PDFXEdit.ULONG_T")]
	uint Name
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasName("PDFXEdit.ULONG_T")]
		get;
	}

	/// <summary>
	/// Both out values are written only when the call succeeds. A failure HRESULT becomes an
	/// exception instead.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	void GetVersion([In][MarshalAs(UnmanagedType.Interface)] IPXC_Document pDoc,
		[ComAliasName("PDFXEdit.ULONG_T")] out uint nVersion,
		[ComAliasName("PDFXEdit.ULONG_T")] out uint nMethod);

	/// <summary>
	/// Authorize returns a PXC_PermStatus for one object kind and operation. pAuthData is a
	/// pointer-sized integer, so the marshaler passes the address through without reading, copying
	/// or freeing the memory it points to.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	PXC_PermStatus Authorize(
		[In][MarshalAs(UnmanagedType.Interface)] IPXC_Document pDoc,
		[In] PXC_RequestObj nReqObj,
		[In] PXC_RequestOper nReqOpr,
		[In] nint pAuthData);

	/// <summary>
	/// The returned nint is a raw native address, and the runtime does nothing to release the block
	/// behind it.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	nint GetAuthData([In][MarshalAs(UnmanagedType.Interface)] IPXC_Document pDoc, [In] PXC_RequestObj nReqObj,
		[In] PXC_RequestOper nReqOpr);

	[MethodImpl(MethodImplOptions.InternalCall)]
	void FreeAuthData([In][MarshalAs(UnmanagedType.Interface)] IPXC_Document pDoc, [In] ref byte nAuthData);

	/// <summary>
	/// The result is marshaled as a plain IUnknown, so the caller gets an untyped runtime callable
	/// wrapper that must be cast to a known interface before use.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[return: MarshalAs(UnmanagedType.IUnknown)]
	object NewSecurityData(
		[In][MarshalAs(UnmanagedType.Interface)] IPXC_Document pDoc,
		[In][MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pEncryptDict);

	/// <summary>
	/// On success, the new security data arrives through the out object as another untyped IUnknown
	/// wrapper. The window handle is passed as a 32-bit uint.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	void UpdateSecurityData(
		[In][ComAliasName("PDFXEdit.HANDLE_T")] uint hParentWnd,
		[In][MarshalAs(UnmanagedType.Interface)] IPXC_Document pDoc,
		[MarshalAs(UnmanagedType.IUnknown)] out object pSecData);

	/// <summary>
	/// IUnknownConstant makes the default for pSecData a null IUnknown, so omitting the argument
	/// passes no object.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	void DisplaySecurityData(
		[In][ComAliasName("PDFXEdit.HANDLE_T")] uint hParentWnd,
		[In][MarshalAs(UnmanagedType.Interface)] IPXC_Document pDoc,
		[In][Optional][MarshalAs(UnmanagedType.IUnknown)] [IUnknownConstant] object pSecData);

	[MethodImpl(MethodImplOptions.InternalCall)]
	[return: ComAliasName("PDFXEdit.ULONG_T")]
	uint GetSecurityInfo([In][MarshalAs(UnmanagedType.Interface)] IPXC_Document pDoc);

	[MethodImpl(MethodImplOptions.InternalCall)]
	bool CanParseEncryptDict(
		[In][MarshalAs(UnmanagedType.Interface)] IPXC_Document pDoc,
		[In][MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pEncryptDict);

	/// <summary>
	/// The text kind is chosen by PXC_GCHTextType, and the result is returned as a BSTR that the
	/// marshaler converts and frees.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[return: MarshalAs(UnmanagedType.BStr)]
	string GetInfoText([In][MarshalAs(UnmanagedType.Interface)] IPXC_Document pDoc,
		[In] PXC_GCHTextType nTextType);

	[MethodImpl(MethodImplOptions.InternalCall)]
	[return: MarshalAs(UnmanagedType.Interface)]
	IPXS_CryptInterface GetCryptInterface([In][MarshalAs(UnmanagedType.Interface)] IPXC_Document pDoc);

	/// <summary>
	/// Policies come from CreateNewPolicy or from LoadPolicy, which reads an IStream. They are
	/// passed back into UpdatePolicy and ApplyPolicy, and IPXC_SecurityPolicy.Store writes one out
	/// to an IStream.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[return: MarshalAs(UnmanagedType.Interface)]
	IPXC_SecurityPolicy CreateNewPolicy([In][ComAliasName("PDFXEdit.HANDLE_T")] uint hParentWnd);

	[MethodImpl(MethodImplOptions.InternalCall)]
	void UpdatePolicy(
		[In][ComAliasName("PDFXEdit.HANDLE_T")] uint hParentWnd,
		[In][MarshalAs(UnmanagedType.Interface)] IPXC_SecurityPolicy pPolicyData);

	[MethodImpl(MethodImplOptions.InternalCall)]
	[return: MarshalAs(UnmanagedType.Interface)]
	IPXC_SecurityPolicy LoadPolicy([In][MarshalAs(UnmanagedType.Interface)] IStream pSource);

	/// <summary>
	/// ApplyPolicy takes the policy and the target document as separate interface references, along
	/// with a parent window handle.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	void ApplyPolicy(
		[In][ComAliasName("PDFXEdit.HANDLE_T")] uint hParentWnd,
		[In][MarshalAs(UnmanagedType.Interface)] IPXC_SecurityPolicy pPolicyData,
		[In][MarshalAs(UnmanagedType.Interface)] IPXC_Document pDocument);
}
[ComImport]
[Guid("624E5754-0E96-4ADB-932E-1365CAB8D529")]
[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
[TypeLibType(TypeLibTypeFlags.FNonExtensible)]
public interface IPXC_SecurityPolicy
{
	/// <summary>
	/// InfoTagsCount gives the number of tags to read through GetInfoTag.
	/// </summary>
	[DispId(1610678272)]
	[ComAliasName("PDFXEdit.ULONG_T")]
	uint InfoTagsCount
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasName("PDFXEdit.ULONG_T")]
		get;
	}

	[MethodImpl(MethodImplOptions.InternalCall)]
	void Store([In][MarshalAs(UnmanagedType.Interface)] IStream pDest);

	/// <summary>
	/// Each call yields three BSTR out strings: an ID, a tag name and a tag value, all for the same
	/// index.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	void GetInfoTag([In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex,
		[MarshalAs(UnmanagedType.BStr)] out string sID,
		[MarshalAs(UnmanagedType.BStr)] out string sTagName,
		[MarshalAs(UnmanagedType.BStr)] out string sTagValue);
}
[ComImport]
[Guid("E6EC30B6-936A-4511-B42E-91CB1C1D4FB8")]
[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
[TypeLibType(TypeLibTypeFlags.FNonExtensible)]
public interface IPXC_Shading
{
	/// <summary>
	/// Every member here is read-only. The interface only reports a shading's properties and does
	/// not change them.
	/// </summary>
	[DispId(1610678272)]
	PXC_ShadingType Type
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		get;
	}

	[DispId(1610678273)]
	IPXS_PDFVariant PDFObject
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		get;
	}

	[DispId(1610678274)]
	[ComAliasName("PDFXEdit.ULONG_T")]
	uint Handle
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasName("PDFXEdit.ULONG_T")]
		get;
	}

	[DispId(1610678275)]
	IPXC_ColorSpace ColorSpace
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		get;
	}

	[DispId(1610678276)]
	IPXC_Color Background
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		get;
	}

	[DispId(1610678277)]
	bool AntiAlias
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		get;
	}

	[DispId(1610678278)]
	[ComAliasName("PDFXEdit.ULONG_T")]
	uint FunctionsCount
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasName("PDFXEdit.ULONG_T")]
		get;
	}

	/// <summary>
	/// IndexerName makes this indexer appear as a property named Function to other .NET languages,
	/// while C# keeps the this[...] syntax. It pairs with FunctionsCount.
	/// </summary>
	[DispId(1610678279)]
	[IndexerName("Function")]
	IPXC_Function this[[In][ComAliasName("PDFXEdit.ULONG_T")] uint nFuncIdx]
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		get;
	}

	/// <summary>
	/// The bounding box comes back through an out struct, which overwrites the caller's PXC_Rect
	/// when the call succeeds.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	void GetBBox(out PXC_Rect stBBox);
}
[ComImport]
[Guid("72A7FDC6-B203-4736-9F0E-6C9F8D32F375")]
[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
[TypeLibType(TypeLibTypeFlags.FNonExtensible)]
public interface IPXC_SoftMask
{
	[DispId(1610678272)]
	IPXS_PDFVariant PDFObject
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		get;
	}

	[DispId(1610678273)]
	[ComAliasName("PDFXEdit.ULONG_T")]
	uint Handle
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasName("PDFXEdit.ULONG_T")]
		get;
	}

	[DispId(1610678274)]
	PXC_SMaskType Type
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		get;
	}

	[DispId(1610678275)]
	IPXC_Function TransferFunction
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		get;
	}

	/// <summary>
	/// Despite their Get prefixes, GetBackdropColor and GetXForm are read-only properties and are
	/// accessed without parentheses.
	/// </summary>
	[DispId(1610678276)]
	IPXC_Color GetBackdropColor
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		get;
	}

	[DispId(1610678277)]
	IPXC_XForm GetXForm
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		get;
	}
}
[ComImport]
[Guid("41BF5FE9-C571-453C-B4FF-41F4455A6564")]
[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
[TypeLibType(TypeLibTypeFlags.FNonExtensible)]
public interface IPXC_Sound
{
	[DispId(1610678272)]
	IPXS_PDFVariant PDFObject
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		get;
	}

	/// <summary>
	/// Rate, Channels and BitsPersSample are unsigned 32-bit values read straight from the native
	/// object, with no managed validation.
	/// </summary>
	[DispId(1610678273)]
	[ComAliasName("PDFXEdit.ULONG_T")]
	uint Rate
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasName("PDFXEdit.ULONG_T")]
		get;
	}

	[DispId(1610678274)]
	[ComAliasName("PDFXEdit.ULONG_T")]
	uint Channels
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasName("PDFXEdit.ULONG_T")]
		get;
	}

	[DispId(1610678275)]
	[ComAliasName("PDFXEdit.ULONG_T")]
	uint BitsPersSample
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasName("PDFXEdit.ULONG_T")]
		get;
	}

	[DispId(1610678276)]
	PXC_SoundDataEncodingType EncodingType
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		get;
	}

	/// <summary>
	/// An omitted pMonitor is passed as null.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	void SaveToFile(
		[In][MarshalAs(UnmanagedType.Interface)] IAFS_File pFile,
		[In][MarshalAs(UnmanagedType.Interface)][Optional][DefaultParameterValue(null)] IProgressMon pMonitor);

	/// <summary>
	/// OpenStream returns an IPXS_DecodeFilter over the sound data, an alternative to copying it
	/// out with SaveToFile.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[return: MarshalAs(UnmanagedType.Interface)]
	IPXS_DecodeFilter OpenStream();

	/// <summary>
	/// UpdateFromFile mirrors SaveToFile's parameters: a source IAFS_File and an optional progress
	/// monitor that defaults to null.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	void UpdateFromFile(
		[In][MarshalAs(UnmanagedType.Interface)] IAFS_File pFile,
		[In][MarshalAs(UnmanagedType.Interface)][Optional][DefaultParameterValue(null)] IProgressMon pMonitor);
}
