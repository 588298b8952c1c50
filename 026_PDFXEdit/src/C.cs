/*
 * Declares managed views of COM interfaces from the PDFXEdit type library, so .NET code can call
 * native objects through runtime callable wrappers. The interfaces cover a pattern object, four
 * lists of structs (points, quads, integer and float rectangles), a list of point lists, and a
 * redaction entry that holds a quads list and overlay parameters. No member has a managed body:
 * the runtime routes each call through a vtable slot fixed by declaration order, so members must
 * keep their present order. No member sets PreserveSig, so a failing HRESULT is thrown as an
 * exception. Data moves between lists of the same type through InsertFrom, CopyFrom and Clone.
 */
using System.Runtime.InteropServices;

namespace PDFXEdit
{

/// <summary>
/// ComImport with this Guid makes the interface a managed view of the COM interface whose IID is
/// that Guid, and a cast of a COM object to it queries that IID, so changing the Guid makes the
/// cast fail. InterfaceIsIUnknown limits calls to the vtable, so the DispId values below are not
/// used when calling through this interface. Only declaration order picks each member's slot after
/// the IUnknown methods.
/// </summary>
[global::System.Runtime.InteropServices.ComImport]
[global::System.Runtime.InteropServices.TypeLibTypeAttribute(global::System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible)]
[global::System.Runtime.InteropServices.Guid("C0AE89AF-0A07-494A-9EF1-CCFB8348B8F3")]
[global::System.Runtime.InteropServices.InterfaceTypeAttribute(global::System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
public interface IPXC_Pattern
{
    /// <summary>
    /// Only a getter is declared, so the pattern kind can be read but not set through this
    /// interface. The enum is passed as its underlying integer with no conversion, so its numbering
    /// must match the native values.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610678272)]
    PXC_PatternType Type
    {
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;

    }

    /// <summary>
    /// The getter's result is marshaled as a COM interface pointer and wrapped in a runtime
    /// callable wrapper typed as IPXS_PDFVariant. A failing HRESULT is thrown as an exception
    /// instead of yielding a value.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610678273)]
    global::PDFXEdit.IPXS_PDFVariant PDFObject
    {
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;

    }

    /// <summary>
    /// ComAliasName only records that the type library declares this as ULONG_T. Marshaling is
    /// unchanged and stays a 32-bit unsigned integer, so the handle ranges from 0 to 4294967295.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610678274)]
    [global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
    uint Handle
    {
        [return: global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;

    }

    /// <summary>
    /// Another read-only enum getter, passed by its underlying integer like Type.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610678275)]
    PXC_PatternPaintType PaintType
    {
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;

    }

    /// <summary>
    /// Read-only like PaintType. Type, PaintType and TilingType only report state, and no member
    /// here changes them.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610678276)]
    PXC_PatternTilingType TilingType
    {
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;

    }

    /// <summary>
    /// Marshaled as an interface pointer like PDFObject. The wrapper holds a COM reference to the
    /// native shading object until the wrapper is released or collected.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610678277)]
    global::PDFXEdit.IPXC_Shading Shading
    {
        [return: global::System.Runtime.InteropServices.MarshalAs(UnmanagedType.Interface)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;

    }

    /// <summary>
    /// The result comes back through an out struct, not a return value, so the caller supplies a
    /// PXC_Rect variable to receive it. The HRESULT is checked first, and a failure throws before
    /// the caller can read the struct.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void GetBBox(out PXC_Rect stBBox);

    /// <summary>
    /// Works like GetBBox, with a PXC_Matrix out struct. The callee writes the whole struct, so the
    /// caller's variable needs no initial value.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void GetMatrix(out PXC_Matrix stMatrix);

    /// <summary>
    /// Two out doubles return the X and Y step values from one call. Both are written by the
    /// callee, so neither needs an initial value.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void GetSteps(out double nXStep, out double nYStep);

    /// <summary>
    /// Omitting the argument passes PXC_ContentAccessMode.CAccessMode_Readonly, so any other mode
    /// must be given explicitly. The returned IPXC_Content has the same type that SetContent
    /// accepts, so content read here can be passed back there.
    /// </summary>
    [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    global::PDFXEdit.IPXC_Content GetContent([In] PXC_ContentAccessMode nKMode = PXC_ContentAccessMode.CAccessMode_Readonly);

    /// <summary>
    /// nFlags defaults to 0, so SetContent(c) sends (c, 0). The [In] attributes mark both arguments
    /// as flowing only into the call.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void SetContent([In][MarshalAs(UnmanagedType.Interface)] global::PDFXEdit.IPXC_Content pContent, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0u);
}

/// <summary>
/// No InterfaceTypeAttribute is given and FDual is set, so the interface is dual. It can be called
/// through its vtable or late-bound through IDispatch using the DispId values, and those numbers
/// must match what the native object reports. DefaultMemberAttribute makes Item, the accessor pair
/// below, the default member.
/// </summary>
[global::System.Runtime.InteropServices.ComImport]
[global::System.Runtime.InteropServices.Guid("E3F042E4-CBFA-4A87-984D-C6CF49118BF5")]
[global::System.Runtime.InteropServices.TypeLibTypeAttribute(global::System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable | global::System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible | global::System.Runtime.InteropServices.TypeLibTypeFlags.FDual)]
[global::System.Reflection.DefaultMemberAttribute("Item")]
public interface IPXC_PolygonSrcF
{
    /// <summary>
    /// get_Item and set_Item share DispId 0, the standard default-member dispatch id. SpecialName
    /// marks them as the get and put halves of one Item property. get_Item returns a PXC_PointF
    /// struct by value, so changing the returned copy leaves the list unchanged.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [global::System.Runtime.CompilerServices.SpecialName]
    [global::System.Runtime.InteropServices.TypeLibFuncAttribute(global::System.Runtime.InteropServices.TypeLibFuncFlags.FUiDefault)]
    [global::System.Runtime.InteropServices.DispId(0)]
    PXC_PointF get_Item([In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);

    /// <summary>
    /// Because get_Item returns a copy, changing a stored point takes three steps: read it, edit
    /// the copy, then write it back through this method. The struct is passed by reference, with
    /// [In] marking it as input.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [global::System.Runtime.CompilerServices.SpecialName]
    [global::System.Runtime.InteropServices.TypeLibFuncAttribute(global::System.Runtime.InteropServices.TypeLibFuncFlags.FUiDefault)]
    [global::System.Runtime.InteropServices.DispId(0)]
    void set_Item([In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In] ref PXC_PointF stItem);

    /// <summary>
    /// Count is unsigned. On an empty list, Count - 1 wraps to 4294967295 in an unchecked context,
    /// so a loop written as i &lt;= Count - 1 would not stop at zero items. Compare i &lt; Count
    /// instead.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743810)]
    [global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
    uint Count
    {
        [global::System.Runtime.InteropServices.DispId(1610743810)]
        [return: global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;

    }

    /// <summary>
    /// Has no arguments and no result. Its only failure signal is an exception from a failing
    /// HRESULT.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743811)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Clear();

    /// <summary>
    /// nCount defaults to 1, so Remove(3) sends (3, 1). To remove a range, pass both values.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743812)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Remove([In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nCount = 1u);

    /// <summary>
    /// The struct goes by reference together with nCount, which defaults to 1. nIndex defaults to
    /// uint.MaxValue, so Insert(ref p) sends (p, 1, 4294967295). Because the optional parameters
    /// come in order, a caller who sets nIndex must also give nCount or use a named argument.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743813)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Insert([In] ref PXC_PointF stItems, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nCount = 1u, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex = uint.MaxValue);

    /// <summary>
    /// Omitting the last three arguments sends 0 for nStartSrcIndex and uint.MaxValue for both
    /// nSrcItemsCount and nDstIndex. So InsertFrom(src) becomes (src, 0, 4294967295, 4294967295).
    /// The source must be another IPXC_PolygonSrcF, passed as an interface pointer.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743814)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void InsertFrom([In][MarshalAs(UnmanagedType.Interface)] global::PDFXEdit.IPXC_PolygonSrcF pSrc, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nStartSrcIndex = 0u, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nSrcItemsCount = uint.MaxValue, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nDstIndex = uint.MaxValue);

    /// <summary>
    /// Takes a source of this same interface type. Unlike InsertFrom, it has no start, count or
    /// destination arguments.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743815)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void CopyFrom([In][MarshalAs(UnmanagedType.Interface)] global::PDFXEdit.IPXC_PolygonSrcF pSrc);

    /// <summary>
    /// Returns an IPXC_PolygonSrcF marshaled as an interface pointer. Since it has the same type as
    /// this list, the result can be passed to InsertFrom or CopyFrom of any list of this type.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743816)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
    global::PDFXEdit.IPXC_PolygonSrcF Clone();
}

/// <summary>
/// A dual list whose elements are IPXC_PolygonSrcF interfaces rather than structs. It also derives
/// from IEnumerable, so foreach can walk it through the marshaled enumerator below. Unlike the
/// struct lists, it adds Find, Remove2 and enumeration but has no indexed setter.
/// </summary>
[global::System.Runtime.InteropServices.ComImport]
[global::System.Runtime.InteropServices.Guid("99CD1570-5F68-4CB3-A9FA-58E49327AA75")]
[global::System.Runtime.InteropServices.TypeLibTypeAttribute(global::System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable | global::System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible | global::System.Runtime.InteropServices.TypeLibTypeFlags.FDual)]
public interface IPXC_PolyPolygonSrcF : global::System.Collections.IEnumerable
{
    /// <summary>
    /// DispId -4 is the standard DISPID_NEWENUM. The COM side returns an IEnumVARIANT, which
    /// EnumeratorToEnumVariantMarshaler wraps as an IEnumerator. The new modifier hides the member
    /// inherited from IEnumerable, and this declaration still takes a vtable slot, so it must stay
    /// first. FRestricted hides it from type library browsers and scripting callers.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(-4)]
    [global::System.Runtime.InteropServices.TypeLibFuncAttribute(global::System.Runtime.InteropServices.TypeLibFuncFlags.FRestricted)]
    [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    new global::System.Collections.IEnumerator GetEnumerator();

    /// <summary>
    /// Only a getter is declared, so the indexer cannot assign an element; elements change only
    /// through Remove, Remove2, Insert, InsertFrom and CopyFrom. The C# indexer form maps to DispId
    /// 0, and each element returned is marshaled as an interface pointer.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(0)]
    global::PDFXEdit.IPXC_PolygonSrcF this[[In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex]
    {
        [global::System.Runtime.InteropServices.DispId(0)]
        [global::System.Runtime.InteropServices.TypeLibFuncAttribute(global::System.Runtime.InteropServices.TypeLibFuncFlags.FUiDefault)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;

    }

    /// <summary>
    /// The same unsigned Count as the struct lists, so the empty-list wrap to 4294967295 on Count -
    /// 1 applies here too.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743810)]
    [global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
    uint Count
    {
        [global::System.Runtime.InteropServices.DispId(1610743810)]
        [return: global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;

    }

    /// <summary>
    /// Takes no arguments. A failure surfaces only as an exception.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743811)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Clear();

    /// <summary>
    /// nCount defaults to 1, so Remove(2) sends (2, 1).
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743812)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Remove([In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nCount = 1u);

    /// <summary>
    /// Identifies the element by an interface pointer instead of by index and count. It is a
    /// separate vtable slot that follows Remove.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743813)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Remove2([In][MarshalAs(UnmanagedType.Interface)] global::PDFXEdit.IPXC_PolygonSrcF pItem);

    /// <summary>
    /// Takes one interface per call, with no count argument. nIndex defaults to uint.MaxValue, so
    /// Insert(p) sends (p, 4294967295).
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743814)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Insert([In][MarshalAs(UnmanagedType.Interface)] global::PDFXEdit.IPXC_PolygonSrcF pItem, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex = uint.MaxValue);

    /// <summary>
    /// Returns a signed int, unlike the uint indexes elsewhere in this interface. Casting a
    /// negative result to uint in an unchecked context wraps, so -1 becomes 4294967295. Check the
    /// sign before using the result as an index.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743815)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    int Find([In][MarshalAs(UnmanagedType.Interface)] global::PDFXEdit.IPXC_PolygonSrcF pItem);

    /// <summary>
    /// The source must be a list of lists of this same type. The defaults trace as in the point
    /// lists: InsertFrom(src) sends (src, 0, 4294967295, 4294967295).
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743816)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void InsertFrom([In][MarshalAs(UnmanagedType.Interface)] global::PDFXEdit.IPXC_PolyPolygonSrcF pSrc, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nStartSrcIndex = 0u, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nSrcItemsCount = uint.MaxValue, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nDstIndex = uint.MaxValue);

    /// <summary>
    /// Takes a source of this same type, with no range arguments.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743817)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void CopyFrom([In][MarshalAs(UnmanagedType.Interface)] global::PDFXEdit.IPXC_PolyPolygonSrcF pSrc);

    /// <summary>
    /// Returns this same list type as an interface pointer, so the result can be used as a source
    /// for InsertFrom or CopyFrom here.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743818)]
    [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    global::PDFXEdit.IPXC_PolyPolygonSrcF Clone();
}

/// <summary>
/// A dual list with the same shape as IPXC_PolygonSrcF, holding PXC_QuadF structs.
/// IPXC_RedactEntry's Quads property gets and sets a list of this type.
/// </summary>
[global::System.Runtime.InteropServices.ComImport]
[global::System.Reflection.DefaultMemberAttribute("Item")]
[global::System.Runtime.InteropServices.Guid("EEF4AFBE-7A87-4323-8B39-93B36EEC955D")]
[global::System.Runtime.InteropServices.TypeLibTypeAttribute(global::System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable | global::System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible | global::System.Runtime.InteropServices.TypeLibTypeFlags.FDual)]
public interface IPXC_QuadsF
{
    /// <summary>
    /// Returns a PXC_QuadF by value, shares DispId 0 with set_Item, and changing the copy does not
    /// change the stored quad.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [global::System.Runtime.CompilerServices.SpecialName]
    [global::System.Runtime.InteropServices.TypeLibFuncAttribute(global::System.Runtime.InteropServices.TypeLibFuncFlags.FUiDefault)]
    [global::System.Runtime.InteropServices.DispId(0)]
    PXC_QuadF get_Item([In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);

    /// <summary>
    /// Writes a quad back at nIndex. After editing a copy from get_Item, this call is required for
    /// the change to take effect.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [global::System.Runtime.CompilerServices.SpecialName]
    [global::System.Runtime.InteropServices.TypeLibFuncAttribute(global::System.Runtime.InteropServices.TypeLibFuncFlags.FUiDefault)]
    [global::System.Runtime.InteropServices.DispId(0)]
    void set_Item([In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In] ref PXC_QuadF stItem);

    /// <summary>
    /// Unsigned, so Count - 1 on an empty list wraps to 4294967295.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743810)]
    [global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
    uint Count
    {
        [global::System.Runtime.InteropServices.DispId(1610743810)]
        [return: global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;

    }

    /// <summary>
    /// Takes no arguments. A failure surfaces only as an exception.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743811)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Clear();

    /// <summary>
    /// nCount defaults to 1, so Remove(0) sends (0, 1).
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743812)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Remove([In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nCount = 1u);

    /// <summary>
    /// nCount defaults to 1 and nIndex to uint.MaxValue, so Insert(ref q) sends (q, 1, 4294967295).
    /// Setting nIndex requires giving nCount too, or using a named argument.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743813)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Insert([In] ref PXC_QuadF stItems, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nCount = 1u, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex = uint.MaxValue);

    /// <summary>
    /// InsertFrom(src) sends (src, 0, 4294967295, 4294967295). The source must also be an
    /// IPXC_QuadsF.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743814)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void InsertFrom([In][MarshalAs(UnmanagedType.Interface)] global::PDFXEdit.IPXC_QuadsF pSrc, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nStartSrcIndex = 0u, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nSrcItemsCount = uint.MaxValue, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nDstIndex = uint.MaxValue);

    /// <summary>
    /// Takes an IPXC_QuadsF, with no range arguments.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743815)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void CopyFrom([In][MarshalAs(UnmanagedType.Interface)] global::PDFXEdit.IPXC_QuadsF pSrc);

    /// <summary>
    /// Returns an IPXC_QuadsF, which can be assigned to IPXC_RedactEntry.Quads because the types
    /// match.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743816)]
    [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    global::PDFXEdit.IPXC_QuadsF Clone();
}

/// <summary>
/// The same list shape over PXC_Rect, the struct that IPXC_Pattern.GetBBox fills, so a box read
/// there can be inserted here by reference.
/// </summary>
[global::System.Runtime.InteropServices.ComImport]
[global::System.Reflection.DefaultMemberAttribute("Item")]
[global::System.Runtime.InteropServices.Guid("984D8349-2159-4CF7-BEB1-713EAB511205")]
[global::System.Runtime.InteropServices.TypeLibTypeAttribute(global::System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable | global::System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible | global::System.Runtime.InteropServices.TypeLibTypeFlags.FDual)]
public interface IPXC_Rects
{
    /// <summary>
    /// Returns a PXC_Rect by value. Edit the copy, then write it back through set_Item.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [global::System.Runtime.CompilerServices.SpecialName]
    [global::System.Runtime.InteropServices.TypeLibFuncAttribute(global::System.Runtime.InteropServices.TypeLibFuncFlags.FUiDefault)]
    [global::System.Runtime.InteropServices.DispId(0)]
    PXC_Rect get_Item([In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);

    /// <summary>
    /// Shares DispId 0 with get_Item as the put half of the Item property.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [global::System.Runtime.CompilerServices.SpecialName]
    [global::System.Runtime.InteropServices.TypeLibFuncAttribute(global::System.Runtime.InteropServices.TypeLibFuncFlags.FUiDefault)]
    [global::System.Runtime.InteropServices.DispId(0)]
    void set_Item([In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In] ref PXC_Rect stItem);

    /// <summary>
    /// Unsigned, so guard against Count - 1 wrapping to 4294967295 on an empty list.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743810)]
    [global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
    uint Count
    {
        [global::System.Runtime.InteropServices.DispId(1610743810)]
        [return: global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;

    }

    [global::System.Runtime.InteropServices.DispId(1610743811)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Clear();

    /// <summary>
    /// nCount defaults to 1, so Remove(5) sends (5, 1).
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743812)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Remove([In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nCount = 1u);

    /// <summary>
    /// Insert(ref r) sends (r, 1, 4294967295) through the nCount and nIndex defaults.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743813)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Insert([In] ref PXC_Rect stItems, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nCount = 1u, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex = uint.MaxValue);

    /// <summary>
    /// InsertFrom(src) sends (src, 0, 4294967295, 4294967295). The source must be an IPXC_Rects.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743814)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void InsertFrom([In][MarshalAs(UnmanagedType.Interface)] global::PDFXEdit.IPXC_Rects pSrc, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nStartSrcIndex = 0u, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nSrcItemsCount = uint.MaxValue, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nDstIndex = uint.MaxValue);

    [global::System.Runtime.InteropServices.DispId(1610743815)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void CopyFrom([In][MarshalAs(UnmanagedType.Interface)] global::PDFXEdit.IPXC_Rects pSrc);

    /// <summary>
    /// Returns an IPXC_Rects marshaled as an interface pointer.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743816)]
    [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    global::PDFXEdit.IPXC_Rects Clone();
}

/// <summary>
/// The same list shape over PXC_RectF. InsertFrom and CopyFrom take IPXC_RectsF, not IPXC_Rects, so
/// the compiler rejects copying between the integer and float rectangle lists.
/// </summary>
[global::System.Runtime.InteropServices.ComImport]
[global::System.Reflection.DefaultMemberAttribute("Item")]
[global::System.Runtime.InteropServices.Guid("906F510D-3026-4903-8522-DECE1A620188")]
[global::System.Runtime.InteropServices.TypeLibTypeAttribute(global::System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable | global::System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible | global::System.Runtime.InteropServices.TypeLibTypeFlags.FDual)]
public interface IPXC_RectsF
{
    /// <summary>
    /// Returns a PXC_RectF by value. Edits need a write back through set_Item.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [global::System.Runtime.CompilerServices.SpecialName]
    [global::System.Runtime.InteropServices.TypeLibFuncAttribute(global::System.Runtime.InteropServices.TypeLibFuncFlags.FUiDefault)]
    [global::System.Runtime.InteropServices.DispId(0)]
    PXC_RectF get_Item([In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);

    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [global::System.Runtime.CompilerServices.SpecialName]
    [global::System.Runtime.InteropServices.TypeLibFuncAttribute(global::System.Runtime.InteropServices.TypeLibFuncFlags.FUiDefault)]
    [global::System.Runtime.InteropServices.DispId(0)]
    void set_Item([In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In] ref PXC_RectF stItem);

    /// <summary>
    /// Unsigned like the other Count properties.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743810)]
    [global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
    uint Count
    {
        [global::System.Runtime.InteropServices.DispId(1610743810)]
        [return: global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;

    }

    [global::System.Runtime.InteropServices.DispId(1610743811)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Clear();

    /// <summary>
    /// nCount defaults to 1.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743812)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Remove([In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nCount = 1u);

    /// <summary>
    /// Insert(ref r) sends (r, 1, 4294967295) through the defaults.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743813)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Insert([In] ref PXC_RectF stItems, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nCount = 1u, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex = uint.MaxValue);

    /// <summary>
    /// InsertFrom(src) sends (src, 0, 4294967295, 4294967295). The source must be an IPXC_RectsF.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743814)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void InsertFrom([In][MarshalAs(UnmanagedType.Interface)] global::PDFXEdit.IPXC_RectsF pSrc, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nStartSrcIndex = 0u, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nSrcItemsCount = uint.MaxValue, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nDstIndex = uint.MaxValue);

    [global::System.Runtime.InteropServices.DispId(1610743815)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void CopyFrom([In][MarshalAs(UnmanagedType.Interface)] global::PDFXEdit.IPXC_RectsF pSrc);

    /// <summary>
    /// Returns an IPXC_RectsF marshaled as an interface pointer.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610743816)]
    [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
    [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    global::PDFXEdit.IPXC_RectsF Clone();
}

/// <summary>
/// IUnknown-only, so both properties are reached only through vtable slots. Each property's getter
/// comes before its setter, and each accessor takes its own slot in that order.
/// </summary>
[global::System.Runtime.InteropServices.ComImport]
[global::System.Runtime.InteropServices.Guid("FFB63D66-4B26-46E3-A957-13C52C327390")]
[global::System.Runtime.InteropServices.TypeLibTypeAttribute(global::System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible)]
[global::System.Runtime.InteropServices.InterfaceTypeAttribute(global::System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
public interface IPXC_RedactEntry
{
    /// <summary>
    /// Readable and writable. The setter takes an IPXC_QuadsF marshaled as an interface pointer, so
    /// a list built or cloned through IPXC_QuadsF can be assigned here.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610678272)]
    global::PDFXEdit.IPXC_QuadsF Quads
    {
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
        [param: In]
        [param: MarshalAs(UnmanagedType.Interface)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        set;
    }

    /// <summary>
    /// Declared after Quads, so its getter and setter slots follow those of Quads. Moving either
    /// property would change which native method each accessor calls.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(1610678274)]
    global::PDFXEdit.IPXC_RedactOverlayParams OverlayParams
    {
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
        // The [In] and MarshalAs attributes pass the new value into the call as an interface
        // pointer. A failing HRESULT from the setter throws.
        [param: In]
        [param: MarshalAs(UnmanagedType.Interface)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        set;
    }
}

}
