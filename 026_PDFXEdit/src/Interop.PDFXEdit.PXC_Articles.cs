/*
 * Declares managed views of three native COM interfaces: an article with its bead list, a
 * collection of articles, and a set of background settings. Callers get an IPXC_Articles, index or
 * call AddNew to reach an IPXC_Article, then use the per-bead accessors with a bead number. Every
 * member carries InternalCall, so the runtime forwards each call to the native object rather than
 * running managed code. No state is kept on the managed side; all values live in the native
 * object.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// InterfaceType 1 marks an IUnknown-based vtable interface, so calls bind by slot position,
    /// not by name or DispId. Reordering, inserting or removing members here shifts every later
    /// slot and makes calls land on the wrong native method.
    /// </summary>
    [ComImport, TypeLibType((short) 0x80), InterfaceType((short) 1), Guid("729FADC4-BAC1-4C35-BA87-B099C2991DC7")]
    public interface IPXC_Article
    {
        [DispId(0x60020000)]
        int Index { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x60020001)]
        IPXS_PDFVariant PDFObject { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// Key and value cross the boundary as BSTRs; the returned BSTR is turned into a managed
        /// string and its native memory freed by the marshaler.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetInfo([In, MarshalAs(UnmanagedType.BStr)] string sKey);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetInfo([In, MarshalAs(UnmanagedType.BStr)] string sKey, [In, MarshalAs(UnmanagedType.BStr)] string sInfo);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ClearAllInfo();
        [DispId(0x60020005), ComAliasName("PDFXEdit.ULONG_T")]
        uint BeadsCount { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        /// <summary>
        /// C# allows only one indexer per type, so it is exposed as BeadPage through IndexerName.
        /// Getter and setter each take the bead number as a uint, passed as the native ULONG_T
        /// alias.
        /// </summary>
        [IndexerName("BeadPage"), DispId(0x60020006)]
        IPXC_Page this[[In, ComAliasName("PDFXEdit.ULONG_T")] uint nBead] { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        /// <summary>
        /// The other per-bead values take an argument, which a C# property cannot. They are
        /// declared as raw get_/set_ methods with SpecialName so the vtable still holds each
        /// accessor pair in its own slot.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        int get_BeadPageIndex([In, ComAliasName("PDFXEdit.ULONG_T")] uint nBead);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_BeadPageIndex([In, ComAliasName("PDFXEdit.ULONG_T")] uint nBead, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nPageIdx);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        PXC_Rect get_BeadRect([In, ComAliasName("PDFXEdit.ULONG_T")] uint nBead);
        /// <summary>
        /// The rectangle goes by reference, so the native side receives a pointer to the caller's
        /// struct; [In] means changes are not copied back.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_BeadRect([In, ComAliasName("PDFXEdit.ULONG_T")] uint nBead, [In] ref PXC_Rect stRect);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXS_PDFVariant get_BeadPDFObject([In, ComAliasName("PDFXEdit.ULONG_T")] uint nBead);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoveBead([In, ComAliasName("PDFXEdit.ULONG_T")] uint nBead);
        /// <summary>
        /// The bead position comes first, then the page index and the rectangle, matching the order
        /// the native slot expects.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void InsertBead([In, ComAliasName("PDFXEdit.ULONG_T")] uint nPos, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nPageInx, [In] ref PXC_Rect stRect);
    }


    /// <summary>
    /// Collection interface, marshaled the same way as IPXC_Article. Count and the indexer both use
    /// uint, so a negative index cannot be passed in.
    /// </summary>
    [ComImport, TypeLibType((short) 0x80), InterfaceType((short) 1), Guid("35F17EB7-BE46-4FE9-85B2-7349F6A61497")]
    public interface IPXC_Articles
    {
        [DispId(0x60020000), ComAliasName("PDFXEdit.ULONG_T")]
        uint Count { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        /// <summary>
        /// DispId 0 is the COM default member, so late-bound callers can index the collection
        /// without naming this property. Early-bound managed calls use the vtable slot instead.
        /// </summary>
        [DispId(0)]
        IPXC_Article this[[In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex] { [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc((short) 0x200)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Returns the created article as an interface pointer, wrapped in a runtime callable
        /// wrapper for managed use.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_Article AddNew([In, ComAliasName("PDFXEdit.ULONG_T")] uint nPos);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Remove([In, ComAliasName("PDFXEdit.ULONG_T")] uint nPos);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoveAll();
    }


    /// <summary>
    /// Unlike the other two interfaces, this one has no TypeLibType attribute. It is still
    /// IUnknown-based, so its property order fixes the vtable layout in the same way.
    /// </summary>
    [ComImport, Guid("6CB09405-4536-4F1F-8ABD-19E41A76A57F"), InterfaceType((short) 1)]
    public interface IPXC_BackgroundParams
    {
        /// <summary>
        /// Each property lists its getter before its setter, and that order sets their relative
        /// vtable slots.
        /// </summary>
        [DispId(0x60020000)]
        PXC_BackgroundType BackgroundType { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x60020002), ComAliasName("PDFXEdit.ULONG_T")]
        uint Flags { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, ComAliasName("PDFXEdit.ULONG_T")] set; }
        /// <summary>
        /// The color is passed as an interface pointer, so the getter and setter exchange a COM
        /// object rather than a value copy.
        /// </summary>
        [DispId(0x60020004)]
        IColor FillColor { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x60020006)]
        string BackgroundFile { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x60020008), ComAliasName("PDFXEdit.ULONG_T")]
        uint BackgroundPage { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, ComAliasName("PDFXEdit.ULONG_T")] set; }
        [DispId(0x6002000a)]
        float BackgroundScale { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x6002000c)]
        float Rotation { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x6002000e)]
        float Opacity { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x60020010)]
        float Scale { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x60020012)]
        float HOffset { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x60020014)]
        float VOffset { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x60020016), ComAliasName("PDFXEdit.ULONG_T")]
        uint HAlign { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, ComAliasName("PDFXEdit.ULONG_T")] set; }
        [DispId(0x60020018), ComAliasName("PDFXEdit.ULONG_T")]
        uint VAlign { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, ComAliasName("PDFXEdit.ULONG_T")] set; }
        [DispId(0x6002001a), ComAliasName("PDFXEdit.ULONG_T")]
        uint RangeFlags { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, ComAliasName("PDFXEdit.ULONG_T")] set; }
        /// <summary>
        /// Start and End are signed ints, while the page, flag and alignment properties here are
        /// unsigned ULONG_T values.
        /// </summary>
        [DispId(0x6002001c)]
        int Start { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x6002001e)]
        int End { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
    }
}
