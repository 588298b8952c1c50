/*
 * Declares managed views of native COM interfaces: an invalidate-pages event and the info object
 * it exposes, a JavaScript code snippet and its storage, a JavaScript value, and a layers view. No
 * member has a managed body; every accessor and method is marked InternalCall, so the runtime
 * routes each call through the COM object's vtable or dispatch table. The event's Info property
 * yields an IPXV_InvalidatePagesInfo, the storage yields IPXV_JSCodeSnippet objects by index, ID
 * or AddNew, and an IPXV_JSValue indexes into further IPXV_JSValue items. No method uses
 * PreserveSig, so a failing HRESULT from the native side is raised as an exception instead of
 * being returned.
 */
namespace PDFXEdit
{
    using System;
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// TypeLibType 0x10c0 combines the TypeLibTypeFlags FDual, FNonExtensible and FDispatchable, so
    /// calls bind through the vtable. ID through Result are declared ahead of Info so that Info's
    /// slot follows them; reordering any member shifts every later slot and calls the wrong native
    /// function.
    /// </summary>
    [ComImport, Guid("D98CFAA7-4EA7-4046-AA77-6A553D4A52C4"), TypeLibType((short) 0x10c0)]
    public interface IPXV_InvalidatePagesEvent : IEvent
    {
        [DispId(0x60020000)]
        int ID { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)] get; }

        /// <summary>
        /// The getter and setter share one DispId, and the next DispId skips a value.
        /// </summary>
        [DispId(0x60020001)]
        bool Handled { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020001)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020001)] set; }

        /// <summary>
        /// ComAliasName only records the type library's typedef name; the value is marshaled as a
        /// plain 32-bit unsigned integer.
        /// </summary>
        [DispId(0x60020003), ComAliasName("PDFXEdit.PARAM_T")]
        uint Param1 { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020003)] [return: ComAliasName("PDFXEdit.PARAM_T")] get; }

        [DispId(0x60020004), ComAliasName("PDFXEdit.PARAM_T")]
        uint Param2 { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020004)] [return: ComAliasName("PDFXEdit.PARAM_T")] get; }

        /// <summary>
        /// MarshalAs Interface makes the marshaler wrap the returned pointer in a runtime callable
        /// wrapper typed as ICab.
        /// </summary>
        [DispId(0x60020005)]
        ICab ExData { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020005)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x60020006), ComAliasName("PDFXEdit.PARAM_T")]
        uint Result { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020006)] [return: ComAliasName("PDFXEdit.PARAM_T")] get; [param: In, ComAliasName("PDFXEdit.PARAM_T")] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020006)] set; }

        /// <summary>
        /// Its DispId starts a new 0x6003 range, after the 0x6002 range used by the members above.
        /// </summary>
        [DispId(0x60030000)]
        IPXV_InvalidatePagesInfo Info { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030000)] [return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    /// <summary>
    /// InterfaceType 1 is InterfaceIsIUnknown, so no IDispatch is involved and the DispIds below
    /// are not used to dispatch calls. Only declaration order decides which native slot each member
    /// reaches. TypeLibType 0x80 is FNonExtensible.
    /// </summary>
    [ComImport, Guid("56A0DC76-234B-4AA2-8E89-712A14031C46"), TypeLibType((short) 0x80), InterfaceType((short) 1)]
    public interface IPXV_InvalidatePagesInfo
    {

        [DispId(0x60010000)]
        bool IsEmpty
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }

        [DispId(0x60010001)]
        bool HasInvalidAnnots
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }

        [DispId(0x60010002), ComAliasName("PDFXEdit.ULONG_T")]
        uint GroupsCount
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }
        /// <summary>
        /// Takes a page index and returns a group index as a 32-bit unsigned value; the result can
        /// be passed to GetGroupSize, GetPageIndex and GetGroupItem, which take a group index.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        uint FindGroup([In, ComAliasName("PDFXEdit.ULONG_T")] uint nPageIndex);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        uint GetGroupSize([In, ComAliasName("PDFXEdit.ULONG_T")] uint nGroupIndex);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        uint GetPageIndex([In, ComAliasName("PDFXEdit.ULONG_T")] uint nGroupIndex);
        /// <summary>
        /// Takes a group index and an item index and fills four out values: a rectangle struct, two
        /// flag words and an annotation wrapper.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetGroupItem([In, ComAliasName("PDFXEdit.ULONG_T")] uint nGroupIndex, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nItemIndex, out PXC_RectF stPageRect, [ComAliasName("PDFXEdit.ULONG_T")] out uint nFlags, [ComAliasName("PDFXEdit.ULONG_T")] out uint nAnnotFlags, [MarshalAs(UnmanagedType.Interface)] out IPXC_Annotation pAnnot);
        /// <summary>
        /// The rectangle goes by reference, and [In] keeps the marshaler from copying changes back.
        /// When nFlags is omitted, the compiler inserts 0 at the call site.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void InvalidateRect([In, ComAliasName("PDFXEdit.ULONG_T")] uint nPageIndex, [In] ref PXC_RectF stRect, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
        /// <summary>
        /// The optional default here is 1, unlike 0 for InvalidateRect. Optional defaults are
        /// compiled into each caller, so changing them only takes effect after callers are rebuilt.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void InvalidateAnnot([In, MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 1);
    }

    /// <summary>
    /// ID, Flags and CtgID are read-only; Name, Desc and Body also have setters. Returned strings
    /// arrive as BSTRs, which the marshaler turns into managed strings and frees.
    /// </summary>
    [ComImport, Guid("35A751A3-6421-43CE-A2C3-AF90882A8875"), TypeLibType((short) 0x10c0)]
    public interface IPXV_JSCodeSnippet
    {
        [DispId(0x60020000)]
        string ID { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(0x60020001), ComAliasName("PDFXEdit.ULONG_T")]
        uint Flags { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020001)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }

        [DispId(0x60020002)]
        string CtgID { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020002)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(0x60020003)]
        string Name { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020003)] [return: MarshalAs(UnmanagedType.BStr)] get; [param: In, MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020003)] set; }

        [DispId(0x60020005)]
        string Desc { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020005)] [return: MarshalAs(UnmanagedType.BStr)] get; [param: In, MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020005)] set; }

        [DispId(0x60020007)]
        string Body { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020007)] [return: MarshalAs(UnmanagedType.BStr)] get; [param: In, MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020007)] set; }
    }

    /// <summary>
    /// Snippets can be read by index with Count, looked up by ID, created with AddNew and removed
    /// by ID; categories are read separately through CtgCount and GetCtg.
    /// </summary>
    [ComImport, Guid("C25C73EF-6444-4403-B699-8F95CE14CE85"), TypeLibType((short) 0x10c0)]
    public interface IPXV_JSCodeSnippetsStorage : System.Collections.IEnumerable
    {
        /// <summary>
        /// DispId -4 is DISPID_NEWENUM, and TypeLibFunc 1 marks it restricted. The custom marshaler
        /// turns the native enumerator into an IEnumerator, so foreach over the storage works.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc((short) 1), DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();

        /// <summary>
        /// DispId 0 makes this the default member, exposed to C# as an indexer taking a 32-bit
        /// unsigned index.
        /// </summary>
        [DispId(0)]
        IPXV_JSCodeSnippet this[[In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex] { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0), TypeLibFunc((short) 0x200)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x60020002), ComAliasName("PDFXEdit.ULONG_T")]
        uint Count { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020002)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        /// <summary>
        /// The window handle travels as a 32-bit unsigned value. The input string is passed as a
        /// null-terminated UTF-16 pointer, and the result comes back as a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020003)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string ShowEditDlg([In, ComAliasName("PDFXEdit.HANDLE_T")] uint hWndParent, [In, MarshalAs(UnmanagedType.LPWStr)] string sSnippetToEdit);
        /// <summary>
        /// All three strings are marshaled as null-terminated UTF-16 pointers, and the call returns
        /// a wrapper for the snippet it creates.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020004)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_JSCodeSnippet AddNew([In, MarshalAs(UnmanagedType.LPWStr)] string sName, [In, MarshalAs(UnmanagedType.LPWStr)] string sDesc, [In, MarshalAs(UnmanagedType.LPWStr)] string sBody);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020005)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_JSCodeSnippet Find([In, MarshalAs(UnmanagedType.LPWStr)] string sSnippetID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020006)]
        void Remove([In, MarshalAs(UnmanagedType.LPWStr)] string sSnippetID);

        [DispId(0x60020007), ComAliasName("PDFXEdit.ULONG_T")]
        uint CtgCount { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020007)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        /// <summary>
        /// The ID and name both come back as BSTR out parameters, read by the same index, which
        /// ranges over the count reported by CtgCount.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020008)]
        void GetCtg([ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [MarshalAs(UnmanagedType.BStr)] out string sID, [MarshalAs(UnmanagedType.BStr)] out string sName);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020009)]
        void Refresh();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6002000a)]
        void Reset();
    }

    /// <summary>
    /// A value object that is also enumerable and indexable, so one value can hold child values of
    /// the same interface type.
    /// </summary>
    [ComImport, Guid("555C4721-774B-4E81-9BA5-62D7ED4E5B87"), TypeLibType((short) 0x10c0)]
    public interface IPXV_JSValue : System.Collections.IEnumerable
    {

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-4), TypeLibFunc((short) 1)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();

        [DispId(0)]
        IPXV_JSValue this[[In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex] { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0), TypeLibFunc((short) 0x200)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x60020002), ComAliasName("PDFXEdit.ULONG_T")]
        uint Count { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020002)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }

        /// <summary>
        /// The other getters each read the value as one of several types, so Type is the member a
        /// caller can check before choosing one.
        /// </summary>
        [DispId(0x60020003)]
        PXV_JSValueType Type { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020003)] get; }

        [DispId(0x60020004)]
        bool Bool { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020004)] get; }

        [DispId(0x60020005)]
        double Number { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020005)] get; }

        [DispId(0x60020006)]
        string String { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020006)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(0x60020007)]
        System.DateTime Date { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020007)] get; }

        /// <summary>
        /// Object is marshaled as a raw IUnknown, while v is marshaled as a VARIANT and unpacked
        /// into whatever managed type that VARIANT holds.
        /// </summary>
        [DispId(0x60020008)]
        object Object { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020008)] [return: MarshalAs(UnmanagedType.IUnknown)] get; }

        [DispId(0x60020009)]
        object v { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020009)] [return: MarshalAs(UnmanagedType.Struct)] get; }

        /// <summary>
        /// The argument is sent to the native method, and C# passes false when it is omitted;
        /// GetNumber likewise passes 0.0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6002000a)]
        bool GetBool([In] bool bDefVal = false);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6002000b)]
        double GetNumber([In] double nDefVal = 0.0);
        /// <summary>
        /// DateTime cannot be a C# constant, so the optional default is carried by DateTimeConstant
        /// as a tick count and filled in at each call site.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6002000c)]
        DateTime GetDate([Optional, In, DateTimeConstant(599264352000000000L)] DateTime nDefVal);
        /// <summary>
        /// Unlike the other getters, this one has no default, so every caller must pass a string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6002000d)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetString([In, MarshalAs(UnmanagedType.LPWStr)] string sDefVal);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002000e)]
        void Clear();
        /// <summary>
        /// new hides Object.ToString for this interface only. A call through an IPXV_JSValue
        /// reference reaches the native method, while a call through an object reference does not.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6002000f)]
        [return: MarshalAs(UnmanagedType.BStr)]
        new string ToString();
    }

    /// <summary>
    /// Inherits IPXV_View but redeclares the members it needs in slot order, because COM interop
    /// builds this interface's vtable only from members declared on it; DocView comes last.
    /// </summary>
    [ComImport, Guid("E2E97905-34F9-45A0-B8AD-1431BC1CA79D"), TypeLibType((short) 0x10c0)]
    public interface IPXV_LayersView : IPXV_View
    {
        [DispId(0x60020000)]
        IUIX_Obj Obj
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// The three event hooks take the same sender and event pair, and their order here fixes
        /// their slots.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020001)]
        void OnPreEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020002)]
        void OnEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020003)]
        void OnPostEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

        /// <summary>
        /// new hides the same-named member in the inherited interface, so callers using an
        /// IPXV_LayersView reference bind to this DispId 0x60030000 declaration.
        /// </summary>
        [DispId(0x60030000)]
        new int ID
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030000)]
            get;
        }

        [DispId(0x60030001)]
        new IPXV_View Parent
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030001)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(0x60030002)]
        new IPXV_View Focus
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030002)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(0x60030003)]
        new IPXV_ViewPanesCollection Panes
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030003)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// DocView opens the 0x6004 DispId range, after the redeclared 0x6003 members.
        /// </summary>
        [DispId(0x60040000)]
        IPXV_DocumentView DocView { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60040000)] [return: MarshalAs(UnmanagedType.Interface)] get; }
    }
}
