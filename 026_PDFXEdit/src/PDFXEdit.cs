/*
 * Declares COM interfaces that managed code calls through runtime-callable wrappers. They cover an
 * object that is reset, loaded from or saved to an IStream or a registry path; keyed and indexed
 * nodes that hand out CoAUX_Cab references; interfaces that load and save objects against such a
 * node; a color value; and the standard OLE data-transfer interface. No member has a managed body.
 * MethodImplOptions.InternalCall with MethodCodeType.Runtime routes each call to the COM interop
 * layer, which marshals arguments as the MarshalAs attributes say. The interfaces are ComImport,
 * so member order fixes each native vtable slot: reordering, inserting or deleting a member sends
 * calls to the wrong native method.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
//-----------------------------------------------------------------------------
[Guid("4A690B54-0046-47E7-960E-9C2630770D20"), TypeLibType(4288)]
[ComImport]
public partial interface ICab
{
	/// <summary>
	/// The signature has no PreserveSig, so a failure HRESULT from the native side surfaces as a
	/// COMException and success codes are discarded; this holds for every member here.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743809)]
	void Reset();

	/// <summary>
	/// The stream crosses as a COM interface pointer, and the caller keeps its own managed
	/// reference to it whatever bDetachFromSource is.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743810)]
	void Load([In] [MarshalAs(UnmanagedType.Interface)] IStream pSource, [In] bool bDetachFromSource);

	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743811)]
	void Save([In] [MarshalAs(UnmanagedType.Interface)] IStream pDest);

	/// <summary>
	/// sSrcPath is marshaled as a null-terminated UTF-16 pointer; callers that omit nSrcRoot pass
	/// 0u, and SaveToRegistry does the same with nDestRoot, so a round trip that omits both uses
	/// the same root value.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743812)]
	void LoadFromRegistry([In] [MarshalAs(UnmanagedType.LPWStr)] string sSrcPath, [In] [ComAliasName("PDFXEdit.HANDLE_T")] uint nSrcRoot = 0u);

	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743813)]
	void SaveToRegistry([In] [MarshalAs(UnmanagedType.LPWStr)] string sDestPath, [In] [ComAliasName("PDFXEdit.HANDLE_T")] uint nDestRoot = 0u);
}


//-----------------------------------------------------------------------------
[Guid("3EDEE1C3-AA36-4DAA-8C8E-58AAD6EEC086"), TypeLibType(4288)]
[ComImport]
public partial interface ICabNode : IEnumerable
{
	/// <summary>
	/// The defaults are C# optional parameters, so the compiler inserts false, 0, 0L or 0.0 at the
	/// call site and the native method always receives a default value alongside the key.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743827)]
	bool GetBool([In] [MarshalAs(UnmanagedType.LPWStr)] string sKey, [In] bool bDefVal = false);

	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743828)]
	int GetInt([In] [MarshalAs(UnmanagedType.LPWStr)] string sKey, [In] int nDefVal = 0);

	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743829)]
	long GetInt64([In] [MarshalAs(UnmanagedType.LPWStr)] string sKey, [In] long nDefVal = 0L);

	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743830)]
	double GetDouble([In] [MarshalAs(UnmanagedType.LPWStr)] string sKey, [In] double nDefVal = 0.0);

	/// <summary>
	/// sDefVal has no C# default, so it must always be passed; the marshaler turns the returned
	/// BSTR into a managed string and frees the BSTR.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743831)]
	[return: MarshalAs(UnmanagedType.BStr)]
	string GetString([In] [MarshalAs(UnmanagedType.LPWStr)] string sKey, [In][MarshalAs(UnmanagedType.LPWStr)] string sDefVal);

	/// <summary>
	/// Omitting pDefVal sends a null interface pointer.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743832)]
	[return: MarshalAs(UnmanagedType.Interface)]
	IStream GetStream([In] [MarshalAs(UnmanagedType.LPWStr)] string sKey, [In][MarshalAs(UnmanagedType.Interface)] IStream pDefVal = null);

	/// <summary>
	/// IUnknownConstant makes an omitted pDefVal an UnknownWrapper around null, so a null IUnknown
	/// reaches the native side.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743833)]
	[return: MarshalAs(UnmanagedType.IUnknown)]
	object GetUnknown([In] [MarshalAs(UnmanagedType.LPWStr)] string sKey, [In] [Optional][MarshalAs(UnmanagedType.IUnknown)][IUnknownConstant] object pDefVal);

	/// <summary>
	/// Each value type has its own setter, so the native side receives a typed value rather than a
	/// VARIANT, using the same key strings as the matching getter.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743834)]
	void SetBool([In] [MarshalAs(UnmanagedType.LPWStr)] string sKey, [In] bool bVal);

	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743835)]
	void SetInt([In] [MarshalAs(UnmanagedType.LPWStr)] string sKey, [In] int nVal);

	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743836)]
	void SetInt64([In] [MarshalAs(UnmanagedType.LPWStr)] string sKey, [In] long nVal);

	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743837)]
	void SetDouble([In] [MarshalAs(UnmanagedType.LPWStr)] string sKey, [In] double nVal);

	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743838)]
	void SetString([In] [MarshalAs(UnmanagedType.LPWStr)] string sKey, [In][MarshalAs(UnmanagedType.LPWStr)] string sVal);

	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743839)]
	void SetStream([In] [MarshalAs(UnmanagedType.LPWStr)] string sKey, [In][MarshalAs(UnmanagedType.Interface)] IStream pVal);

	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743840)]
	void SetUnknown([In] [MarshalAs(UnmanagedType.LPWStr)] string sKey, [In][MarshalAs(UnmanagedType.IUnknown)] object pVal);

	/// <summary>
	/// DispId -4 is the standard enumerator slot. The custom marshaler wraps the returned native
	/// enumerator as an IEnumerator, so foreach over a node works. The 'new' modifier hides
	/// IEnumerable.GetEnumerator, so both calls resolve here.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[TypeLibFunc(1), DispId(-4)]
	[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
	new IEnumerator GetEnumerator();

	/// <summary>
	/// itemIdentity is marshaled as a VARIANT, so the runtime type of the managed value picks the
	/// VARIANT type sent: an int becomes VT_I4 and a string becomes VT_BSTR.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743844)]
	void Remove([In] [MarshalAs(UnmanagedType.Struct)] object itemIdentity);

	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743845)]
	void Clear();

	/// <summary>
	/// If itemIdentity is omitted, C# passes Type.Missing, which marshals as a VT_ERROR VARIANT
	/// carrying DISP_E_PARAMNOTFOUND; nType defaults to dt_Invalid.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743846)]
	[return: MarshalAs(UnmanagedType.Interface)]
	CoAUX_Cab Insert([In] [Optional][MarshalAs(UnmanagedType.Struct)] object itemIdentity, [In] CabDataTypeID nType = CabDataTypeID.dt_Invalid);

	/// <summary>
	/// Unlike Insert, Add takes no item identity, only the data type.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743847)]
	[return: MarshalAs(UnmanagedType.Interface)]
	CoAUX_Cab Add([In] CabDataTypeID nType = CabDataTypeID.dt_Invalid);

	/// <summary>
	/// pSrc is an interface reference passed by value, so the caller's reference is not replaced.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743848)]
	void Copy([MarshalAs(UnmanagedType.Interface)] CoAUX_Cab pSrc);

	/// <summary>
	/// nCount defaults to 1, so MoveBlock(2, 5) is the same as MoveBlock(2, 5, 1); the managed side
	/// checks no index range.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743849)]
	void MoveBlock(int nCurIndex, int nNewIndex, int nCount = 1);

	/// <summary>
	/// As with MoveBlock, RemoveBlock(3) is the same as RemoveBlock(3, 1).
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743850)]
	void RemoveBlock(int nStartIndex, int nCount = 1);

	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743854)]
	void SetTemplate([In] [MarshalAs(UnmanagedType.Interface)] CoAUX_Cab pNode);

	/// <summary>
	/// The buffer crosses as a raw pointer with no copying or pinning, so the caller must keep the
	/// memory valid for the whole call, and cbTemplateXml must match its length, e.g. 512 for a
	/// 512-byte block from Marshal.AllocHGlobal.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743855)]
	void SetTemplate2([In] IntPtr pTemplateXml, [In] int cbTemplateXml, [In] [MarshalAs(UnmanagedType.LPWStr)] string sRootName);

	/// <summary>
	/// SpecialName with the get_ prefix marks an indexed property getter; C# exposes it only as a
	/// method, so callers write get_ItemKey(i).
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[SpecialName]
	[DispId(1610743856)]
	[return: MarshalAs(UnmanagedType.BStr)]
	string get_ItemKey(int nIndex);

	/// <summary>
	/// Both itemIdentity and Value are marshaled as VARIANTs; bForcePath defaults to false.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[TypeLibFunc(64)]
	[DispId(1610743857)]
	[return: MarshalAs(UnmanagedType.Interface)]
	CoAUX_Cab AddValue([In] [MarshalAs(UnmanagedType.Struct)] object itemIdentity, [In] [MarshalAs(UnmanagedType.Struct)] object Value, [In] CabDataTypeID nType = CabDataTypeID.dt_Invalid, [In] bool bForcePath = false);

	/// <summary>
	/// Like get_ItemKey, this indexed getter is called as a plain method.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[SpecialName]
	[TypeLibFunc(64)]
	[DispId(1610743858)]
	[return: MarshalAs(UnmanagedType.Interface)]
	CoAUX_Cab get_SubNode([In] [MarshalAs(UnmanagedType.Struct)] object itemIdentity, [In] CabDataTypeID nType = CabDataTypeID.dt_Invalid);

	/// <summary>
	/// Unlike Remove and Insert, the identity here is a string only, so numeric identities must be
	/// passed as text.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743860)]
	bool ItemExists([In] [MarshalAs(UnmanagedType.LPWStr)] string sItemIdentity, [In] CabDataTypeID nType = CabDataTypeID.dt_Invalid);

	/// <summary>
	/// This is an overload, not an override of object.Equals: an argument typed CoAUX_Cab binds
	/// here, while one typed object binds to object.Equals and never reaches the native side.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743861)]
	bool Equals([MarshalAs(UnmanagedType.Interface)] CoAUX_Cab pAnotherCabNode, [In] [ComAliasName("PDFXEdit.ULONG_T")] uint nOptions = 0u);
}


//-----------------------------------------------------------------------------
[Guid("825CEFB3-61C7-439C-90C2-4E102005DFB5"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
[ComImport]
public interface ICabbedObject
{
	/// <summary>
	/// The interface is IUnknown-based, so calls bind by vtable slot and the DispId plays no part;
	/// the Guid comes back as a struct value.
	/// </summary>
	[DispId(1610678272)]
	Guid ClassID {
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		get;
	}
}


//-----------------------------------------------------------------------------
[Guid("EA9637FA-8440-48E8-8C39-9F92B1E2A87A"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
[ComImport]
public interface ICabbedObjectClass
{
	/// <summary>
	/// stStClsid is passed by reference, so the native side receives a pointer and may write back
	/// to it. The result comes back as a plain IUnknown object, which the caller must cast to the
	/// interface it needs.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[return: MarshalAs(UnmanagedType.IUnknown)]
	object LoadObject(ref Guid stStClsid, [MarshalAs(UnmanagedType.Interface)] CoAUX_Cab pCabDic);

	/// <summary>
	/// SaveObject is the reverse direction of LoadObject, taking the object and the same kind of
	/// node.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	void SaveObject(ref Guid stStClsid, [MarshalAs(UnmanagedType.IUnknown)] object pObject, [MarshalAs(UnmanagedType.Interface)] CoAUX_Cab pCabDic);
}


//-----------------------------------------------------------------------------
[Guid("DFA5BEFF-8BDD-4AE1-AD40-6D11FAD0CA1C"), TypeLibType(4288)]
[ComImport]
public interface IColor
{
	/// <summary>
	/// Type is read/write; the setter's value is marked [In] only.
	/// </summary>
	[DispId(1610743808)]
	ColorType Type
	{	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(1610743808)]
		get;	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(1610743808)]
		[param: In]set;
	}

	/// <summary>
	/// Value crosses as a BSTR in both directions, and the marshaler allocates and frees it.
	/// </summary>
	[DispId(1610743810)]
	string Value
	{	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(1610743810)]
		[return: MarshalAs(UnmanagedType.BStr)]
		get;	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(1610743810)]
		[param: In][param: MarshalAs(UnmanagedType.BStr)]set;
	}

	/// <summary>
	/// RGB is a single unsigned 32-bit value under the ULONG_T alias, separate from the float
	/// components used by GetRGB and SetRGB.
	/// </summary>
	[DispId(1610743812)]
	[ComAliasName("PDFXEdit.ULONG_T")]
	uint RGB
	{	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(1610743812)]
		[return: ComAliasName("PDFXEdit.ULONG_T")]
		get;	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(1610743812)]
		[param: In]
		[param: ComAliasName("PDFXEdit.ULONG_T")]set;
	}

	/// <summary>
	/// Abstract has only a getter, so managed code can read it but not set it.
	/// </summary>
	[DispId(1610743814)]
	bool Abstract
	{	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(1610743814)]
		get;
	}

	/// <summary>
	/// All three out parameters are assigned by the call, so callers need not initialize them.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743815)]
	void GetRGB(out float nR, out float nG, out float nB);

	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743816)]
	void SetRGB([In] float nR, [In] float nG, [In] float nB);

	/// <summary>
	/// The CMYK pair uses four components where RGB uses three.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743817)]
	void GetCMYK(out float nC, out float nM, out float nY, out float nK);

	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743818)]
	void SetCMYK([In] float nC, [In] float nM, [In] float nY, [In] float nK);

	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743819)]
	void GetGray(out float nVal);

	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743820)]
	void SetGray([In] float nVal);

	/// <summary>
	/// GetValue always has four out parameters whatever Type holds.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743821)]
	void GetValue(out float nV0, out float nV1, out float nV2, out float nV3);

	/// <summary>
	/// CopyFrom changes this object in place, while Clone returns a new interface reference and
	/// leaves this one untouched.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743822)]
	void CopyFrom([MarshalAs(UnmanagedType.Interface)] IColor pSrc);

	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743823)]
	[return: MarshalAs(UnmanagedType.Interface)]
	IColor Clone();

	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
	[DispId(1610743824)]
	bool IsEqual([In] [MarshalAs(UnmanagedType.Interface)] IColor pColor);
}

//-----------------------------------------------------------------------------
//	IDataObject
//-----------------------------------------------------------------------------

[ComConversionLoss, Guid("0000010E-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
[ComImport]
public interface IDataObject 
{
	//---------------------------------------------------------------------
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void RemoteGetData([In] ref tagFORMATETC pformatetcIn, [ComAliasName("PDFXEdit.wireSTGMEDIUM"), Out] IntPtr pRemoteMedium);
	/// <summary>
	/// The GUID is the standard OLE IDataObject, and the interface is IUnknown-based, so its slots
	/// follow RemoteGetData in the declared order. pRemoteMedium is an IntPtr passed by value, so
	/// the caller owns the memory it points to.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void RemoteGetDataHere([In] ref tagFORMATETC pformatetc, [ComAliasName("PDFXEdit.wireSTGMEDIUM"), In, Out] IntPtr pRemoteMedium);
	/// <summary>
	/// QueryGetData returns void, so only a failure HRESULT is visible, and it surfaces as a
	/// COMException.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void QueryGetData([In] ref tagFORMATETC pformatetc);
	/// <summary>
	/// pformatetcOut is an out struct that the callee fills.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void GetCanonicalFormatEtc([In] ref tagFORMATETC pformatectIn, out tagFORMATETC pformatetcOut);
	/// <summary>
	/// fRelease is an int rather than bool, so it crosses as a 32-bit value with no bool
	/// conversion.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void RemoteSetData([In] ref tagFORMATETC pformatetc, [ComAliasName("PDFXEdit.wireFLAG_STGMEDIUM"), In] IntPtr pmedium, [In] int fRelease);
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void EnumFormatEtc([In] uint dwDirection, [MarshalAs(UnmanagedType.Interface)] out IEnumFORMATETC ppenumFormatEtc);
	/// <summary>
	/// The connection value returned through pdwConnection is the one DUnadvise later takes, so
	/// DAdvise must come first.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void DAdvise([In] ref tagFORMATETC pformatetc, [In] uint advf, [In, MarshalAs(UnmanagedType.Interface)] IAdviseSink pAdvSink, out uint pdwConnection);
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void DUnadvise([In] uint dwConnection);
	/// <summary>
	/// The enumerator comes back through an out parameter, not a return value.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void EnumDAdvise([MarshalAs(UnmanagedType.Interface)] out IEnumSTATDATA ppenumAdvise);
}

};//PDFXEdit
