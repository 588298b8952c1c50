/*
 * Declares managed views of native COM interfaces for annotation state models, annotation and
 * attachment lists, settings events and an operation callback; the runtime supplies every member
 * through interop, so nothing here has a body. State models are reached through a manager, items
 * through a model, and both are read by unsigned index or enumerated. The two event interfaces
 * carry their base event members plus their own payload, and the two list interfaces share one
 * shape over different item types. In each interface the members' declaration order defines the
 * vtable slots, so reordering, inserting or deleting a member misroutes every call after it.
 */
namespace PDFXEdit {
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// An IUnknown-only interface, so calls bind by vtable slot in declaration order and the DispId
    /// attributes are not used for dispatch. It does not inherit IEnumerable, but C# foreach still
    /// works through the pattern-based GetEnumerator declared first.
    /// </summary>
    [ComImport, Guid("A064D69C-33D7-4219-AFFE-0A79C7600605"), TypeLibType(TypeLibTypeFlags.FOleAutomation), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IPXV_AnnotStateModel
    {
        /// <summary>
        /// The custom marshaler wraps the native IEnumVARIANT in a managed IEnumerator, so each
        /// Current value arrives as an object that must be cast to the item interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();
        /// <summary>
        /// DispId 0 is DISPID_VALUE, which makes this indexer the default member for late-bound
        /// clients; the index is unsigned, so C# callers pass uint values.
        /// </summary>
        [DispId(0)]
        IPXV_AnnotStateItem this[[In, ComAliasName("PDFXEdit.ULONG_T")] uint nItemIndex] { [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FDefaultCollelem)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// 1610678274 is the decimal form of 0x60010002, the same id the manager's Count declares
        /// in hex.
        /// </summary>
        [DispId(1610678274), ComAliasName("PDFXEdit.ULONG_T")]
        uint Count { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        [DispId(1610678275)]
        int DefaultItem { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(1610678277), ComAliasName("PDFXEdit.ULONG_T")]
        uint Flags { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, ComAliasName("PDFXEdit.ULONG_T")] set; }
        [DispId(1610678279)]
        string Name { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(1610678281)]
        string ID { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        /// pIcon is optional with a null default, so a two-argument call from C# passes a null
        /// interface pointer for the icon.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AddItem([In, MarshalAs(UnmanagedType.BStr)] string sID, [In, MarshalAs(UnmanagedType.BStr)] string sName, [Optional, DefaultParameterValue(null), In, MarshalAs(UnmanagedType.Interface)] IUIX_Icon pIcon);
        /// <summary>
        /// RemoveItem takes a signed int while the indexer takes uint, so an index taken from one
        /// must be cast before use with the other.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoveItem([In] int nIndex);
        [MethodImpl(MethodImplOptions.InternalCall)]
        int Find([In, MarshalAs(UnmanagedType.BStr)] string sID);
    }

    /// <summary>
    /// Holds the state models, exposed in the same shape as a single model: an enumerator, an
    /// unsigned indexer, Count, an add call keyed by a BSTR id, a removal by signed index and Find.
    /// </summary>
    [ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("293A0493-B16F-4D1D-A762-CA5D0C73DCDE"), TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    public interface IPXV_AnnotStateModelManager
    {
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();
        [DispId(0)]
        IPXV_AnnotStateModel this[[In, ComAliasName("PDFXEdit.ULONG_T")] uint nItemIndex] { [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FDefaultCollelem)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [ComAliasName("PDFXEdit.ULONG_T"), DispId(0x60010002)]
        uint Count { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }

        /// <summary>
        /// Unlike AddItem on a model, this returns the added model as an interface, which the
        /// caller can then fill through AddItem.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXV_AnnotStateModel AddStateModel([In, MarshalAs(UnmanagedType.BStr)] string sModelID);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoveModel([In] int nIndex);
        [MethodImpl(MethodImplOptions.InternalCall)]
        int Find([In, MarshalAs(UnmanagedType.BStr)] string sID);
    }

    /// <summary>
    /// A dual interface that repeats the IEvent members ahead of its own, because the runtime does
    /// not place inherited interface methods in a derived COM interface's vtable; dropping the
    /// repeated block would shift Items onto a wrong slot.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible), Guid("76F6C77B-0FFF-43F5-8DE3-0715163D80DD")]
    public interface IPXV_AnnotsEvent : IEvent
    {
        [DispId(0x60020000)]
        int ID { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)] get; }
        [DispId(0x60020001)]
        bool Handled { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020001)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020001)] [param: In] set; }
        /// <summary>
        /// PARAM_T is declared here as a 32-bit uint, so Param1, Param2 and Result are all read and
        /// written as unsigned 32-bit values.
        /// </summary>
        [ComAliasName("PDFXEdit.PARAM_T"), DispId(0x60020003)]
        uint Param1 { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020003)] [return: ComAliasName("PDFXEdit.PARAM_T")] get; }
        [ComAliasName("PDFXEdit.PARAM_T"), DispId(0x60020004)]
        uint Param2 { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020004)] [return: ComAliasName("PDFXEdit.PARAM_T")] get; }
        [DispId(0x60020005)]
        ICab ExData { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020005)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [ComAliasName("PDFXEdit.PARAM_T"), DispId(0x60020006)]
        uint Result { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020006)] [return: ComAliasName("PDFXEdit.PARAM_T")] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020006)] [param: In, ComAliasName("PDFXEdit.PARAM_T")] set; }
        /// <summary>
        /// Ids in the 0x60030000 range belong to this interface's own members, while the repeated
        /// IEvent members keep their 0x60020000 range.
        /// </summary>
        [DispId(0x60030000)]
        IPXV_AnnotsList Items { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030000)] [return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    /// <summary>
    /// Exposes annotations through an unsigned indexer and Count, plus editing calls for removal by
    /// index or by item, insertion, lookup, and bulk insertion or copying from another list.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible), Guid("A6946FB1-A6AF-4F23-86F3-D86042125A33")]
    public interface IPXV_AnnotsList : IEnumerable
    {
        /// <summary>
        /// DispId -4 is DISPID_NEWENUM, the id late-bound clients use to enumerate; the new
        /// modifier hides IEnumerable.GetEnumerator, whose slot would otherwise not match this
        /// declaration.
        /// </summary>
        [DispId(-4), MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
        [DispId(0)]
        IPXC_Annotation this[[In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0), TypeLibFunc(TypeLibFuncFlags.FDefaultCollelem)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x60020002), ComAliasName("PDFXEdit.ULONG_T")]
        uint Count { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020002)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }

        [DispId(0x60020003), MethodImpl(MethodImplOptions.InternalCall)]
        void Clear();
        /// <summary>
        /// nCount defaults to 1u, so Remove(i) from C# passes a count of one item starting at index
        /// i.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020004)]
        void Remove([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [Optional, DefaultParameterValue(1u), In, ComAliasName("PDFXEdit.ULONG_T")] uint nCount);
        [DispId(0x60020005), MethodImpl(MethodImplOptions.InternalCall)]
        void Remove2([In, MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pItem);
        /// <summary>
        /// nIndex defaults to uint.MaxValue (0xFFFFFFFF), so an insert without an index passes that
        /// all-bits-set value to the native side.
        /// </summary>
        [DispId(0x60020006), MethodImpl(MethodImplOptions.InternalCall)]
        void Insert([In, MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pItem, [Optional, DefaultParameterValue(uint.MaxValue), In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);
        [DispId(0x60020007), MethodImpl(MethodImplOptions.InternalCall)]
        int Find([In, MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pItem);
        /// <summary>
        /// With all defaults, InsertFrom(src) passes start 0, item count uint.MaxValue and
        /// destination index uint.MaxValue.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020008)]
        void InsertFrom([In, MarshalAs(UnmanagedType.Interface)] IPXV_AnnotsList pSrc, [Optional, DefaultParameterValue(0u), In, ComAliasName("PDFXEdit.ULONG_T")] uint nStartSrcIndex, [Optional, DefaultParameterValue(uint.MaxValue), In, ComAliasName("PDFXEdit.ULONG_T")] uint nSrcItemsCount, [Optional, DefaultParameterValue(uint.MaxValue), In, ComAliasName("PDFXEdit.ULONG_T")] uint nDstIndex);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020009)]
        void CopyFrom([In, MarshalAs(UnmanagedType.Interface)] IPXV_AnnotsList pSrc);
    }

    /// <summary>
    /// Same base event block and id ranges as the annotations event; its own payload is an options
    /// bit set and a per-option query.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible), Guid("70026DA6-0CB8-4F47-8789-5DEF9F2BC4A1")]
    public interface IPXV_AppSettingsEvent : IEvent
    {
        [DispId(0x60020000)]
        int ID { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)] get; }
        [DispId(0x60020001)]
        bool Handled { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020001)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020001)] [param: In] set; }
        [ComAliasName("PDFXEdit.PARAM_T"), DispId(0x60020003)]
        uint Param1 { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020003)] [return: ComAliasName("PDFXEdit.PARAM_T")] get; }
        [ComAliasName("PDFXEdit.PARAM_T"), DispId(0x60020004)]
        uint Param2 { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020004)] [return: ComAliasName("PDFXEdit.PARAM_T")] get; }
        [DispId(0x60020005)]
        ICab ExData { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020005)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [ComAliasName("PDFXEdit.PARAM_T"), DispId(0x60020006)]
        uint Result { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020006)] [return: ComAliasName("PDFXEdit.PARAM_T")] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020006)] [param: In, ComAliasName("PDFXEdit.PARAM_T")] set; }
        /// <summary>
        /// Returns the options as a bit set interface, while the indexer below tests one
        /// PXV_AppSettingsOptions value and gives a bool.
        /// </summary>
        [DispId(0x60030000)]
        IBitSet Options { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030000)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// IndexerName makes this indexer appear as a property named HasOption to languages without
        /// C# indexer syntax; C# callers still write evt[option].
        /// </summary>
        [DispId(0x60030001), IndexerName("HasOption")]
        bool this[PXV_AppSettingsOptions nOpt] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030001)] get; }
    }

    /// <summary>
    /// An IUnknown-only callback with two notifications, each carrying the operation and its
    /// execution flags, so managed code can implement it and pass it to native code.
    /// </summary>
    [ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("BC48FE46-8885-4F5A-B1E3-265E0814FF58"), TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    public interface IPXV_AsyncDoCallback
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnStartOp([MarshalAs(UnmanagedType.Interface)] IOperation pOp, [ComAliasName("PDFXEdit.ULONG_T")] uint nOpExecFlags);
        /// <summary>
        /// nHres is a COM HRESULT, where a negative value signals failure and zero or positive
        /// signals success.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnFinishOp([MarshalAs(UnmanagedType.Interface)] IOperation pOp, [ComAliasName("PDFXEdit.ULONG_T")] uint nOpExecFlags, int nHres);
    }

    /// <summary>
    /// Same members, ids and defaults as the annotations list, but items are file specifications,
    /// so the two list types cannot be passed to each other.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible), Guid("3E6A9E70-4B40-48C5-A77E-1E6489C96521")]
    public interface IPXV_AttachList : IEnumerable
    {
        [DispId(-4), MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
        [DispId(0)]
        IPXC_FileSpec this[[In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0), TypeLibFunc(TypeLibFuncFlags.FDefaultCollelem)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x60020002), ComAliasName("PDFXEdit.ULONG_T")]
        uint Count { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020002)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020003)]
        void Clear();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020004)]
        void Remove([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [Optional, DefaultParameterValue(1u), In, ComAliasName("PDFXEdit.ULONG_T")] uint nCount);
        [DispId(0x60020005), MethodImpl(MethodImplOptions.InternalCall)]
        void Remove2([In, MarshalAs(UnmanagedType.Interface)] IPXC_FileSpec pItem);
        [DispId(0x60020006), MethodImpl(MethodImplOptions.InternalCall)]
        void Insert([In, MarshalAs(UnmanagedType.Interface)] IPXC_FileSpec pItem, [Optional, DefaultParameterValue(uint.MaxValue), In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);
        [DispId(0x60020007), MethodImpl(MethodImplOptions.InternalCall)]
        int Find([In, MarshalAs(UnmanagedType.Interface)] IPXC_FileSpec pItem);
        /// <summary>
        /// pSrc must be another attachment list; the defaults for start, count and destination
        /// match those of the annotations list's InsertFrom.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020008)]
        void InsertFrom([In, MarshalAs(UnmanagedType.Interface)] IPXV_AttachList pSrc, [Optional, DefaultParameterValue(0u), In, ComAliasName("PDFXEdit.ULONG_T")] uint nStartSrcIndex, [Optional, DefaultParameterValue(uint.MaxValue), In, ComAliasName("PDFXEdit.ULONG_T")] uint nSrcItemsCount, [Optional, DefaultParameterValue(uint.MaxValue), In, ComAliasName("PDFXEdit.ULONG_T")] uint nDstIndex);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020009)]
        void CopyFrom([In, MarshalAs(UnmanagedType.Interface)] IPXV_AttachList pSrc);
    }
}
