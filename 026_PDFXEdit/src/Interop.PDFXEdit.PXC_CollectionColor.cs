/*
 * Declares managed bindings for five native COM interfaces covering character formatting, document
 * collections with their folders and field schema, and colors. None of the members has a managed
 * body: each call goes through a runtime-generated wrapper to the native object. IPXC_Collection
 * hands out IPXC_CollectionFolder and IPXC_CollectionSchema objects, and folders link to one
 * another through Parent, indexed children and parent-aware creation. Interface pointers, BSTR
 * strings, DATE values and enums cross the boundary with the standard COM interop marshaling named
 * in the attributes.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    /// <summary>
    /// Because the interface is IUnknown-based, the runtime binds each call by slot position in
    /// declaration order, not by DispId, and every accessor takes its own slot, so adding, removing
    /// or reordering members here routes calls to the wrong native methods.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FNonExtensible)]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [Guid("677E6023-931C-4954-A8B3-FE0508EB440B")]
    [ComImport]
    public interface IPXC_CharFormat
    {
        /// <summary>
        /// ComAliasName only records the library's ULONG_T name as metadata; the value crosses the
        /// boundary as a plain 32-bit unsigned integer.
        /// </summary>
        [DispId(0x60010000)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint Mask
        {
// InternalCall with MethodCodeType.Runtime means the runtime supplies the call; since PreserveSig
// is not set, a failing HRESULT from the native side surfaces as an exception rather than a return
// code.
[return: ComAliasName("PDFXEdit.ULONG_T")]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            // The In attribute marks the value as flowing only into the native call; nothing is
            // copied back after the setter returns.
            [param: In]
            [param: ComAliasName("PDFXEdit.ULONG_T")]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }

        /// <summary>
        /// The default for nRemove is compiled into each calling site, so ModifyMask(4) sends 4 and
        /// 0 and the native method always receives both arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ModifyMask([ComAliasName("PDFXEdit.ULONG_T")] uint nAdd, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nRemove = 0);
        /// <summary>
        /// MarshalAs Interface passes a raw interface pointer: a returned pointer is wrapped in a
        /// runtime callable wrapper, and assigning a COM object hands its pointer to the native
        /// side.
        /// </summary>
        [DispId(0x60010003)]
        IPXC_Font Font
        {
[return: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }

        /// <summary>
        /// A double is blittable and crosses by value with no conversion, and the managed side
        /// enforces no range on it.
        /// </summary>
        [DispId(0x60010005)]
        double FontSize
        {
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }

        /// <summary>
        /// BkColor, FColor and SColor share one marshaling shape: each getter returns a wrapped
        /// interface pointer and each setter passes one in.
        /// </summary>
        [DispId(0x60010007)]
        IColor BkColor
        {
[return: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }

        [DispId(0x60010009)]
        IColor FColor
        {
[return: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }

        [DispId(0x6001000b)]
        IColor SColor
        {
[return: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }

        /// <summary>
        /// Effects marshals the same way as Mask, as an unsigned 32-bit value carrying only the
        /// ULONG_T alias.
        /// </summary>
        [DispId(0x6001000d)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint Effects
        {
[return: ComAliasName("PDFXEdit.ULONG_T")]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
            [param: ComAliasName("PDFXEdit.ULONG_T")]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }

        /// <summary>
        /// HScale, VScale, CharSpacing, OffsetY and StrokeWidth are all blittable doubles, so their
        /// getters and setters copy values directly.
        /// </summary>
        [DispId(0x6001000f)]
        double HScale
        {
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }

        [DispId(0x60010011)]
        double VScale
        {
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }

        [DispId(0x60010013)]
        double CharSpacing
        {
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }

        [DispId(0x60010015)]
        double OffsetY
        {
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }

        [DispId(0x60010017)]
        double StrokeWidth
        {
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }

        /// <summary>
        /// The enum crosses as its underlying integer, so a value outside the declared members
        /// still reaches the native side unchanged.
        /// </summary>
        [DispId(0x60010019)]
        PXC_TextRenderingMode RenderingMode
        {
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
    }

    /// <summary>
    /// Collection interface that hands out folders by name or ID, creates and removes them, and
    /// gives access to the field schema.
    /// </summary>
    [Guid("A54695A0-0DB3-4169-8B94-AD4B999A898F")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FNonExtensible)]
    [ComImport]
    public interface IPXC_Collection
    {
        /// <summary>
        /// Read-only, so only a getter slot exists for this property in the vtable.
        /// </summary>
        [DispId(0x60010000)]
        IPXS_PDFVariant PDFObject
        {
[return: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// IndexerName turns the accessors into get_Color and set_Color, and the color name is
        /// marshaled as a BSTR that exists only for the call.
        /// </summary>
        [IndexerName("Color")]
        [DispId(0x60010001)]
        IColor this[[In, MarshalAs(UnmanagedType.BStr)] string sColorName]
        {
[return: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }

        /// <summary>
        /// The folder name goes out as a BSTR, and the result comes back as a wrapped
        /// IPXC_CollectionFolder.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_CollectionFolder GetFolder([In, MarshalAs(UnmanagedType.BStr)] string sFolderName);
        /// <summary>
        /// The uint argument has the same ULONG_T alias as IPXC_CollectionFolder.ID.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_CollectionFolder GetFolderByID([In, ComAliasName("PDFXEdit.ULONG_T")] uint nID);
        /// <summary>
        /// The new folder comes back as a wrapper that a caller can use right away, for example to
        /// set Description or fields.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_CollectionFolder CreateFolder([In, MarshalAs(UnmanagedType.BStr)] string sFolderName);
        /// <summary>
        /// Returns nothing, so the only failure signal is an exception raised from a failing
        /// HRESULT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void RemoveFolder([In, MarshalAs(UnmanagedType.BStr)] string sFolderName);
        /// <summary>
        /// With no MarshalAs, bCreateIfAbsent marshals as VARIANT_BOOL, the COM interop default for
        /// bool on interface methods.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_CollectionSchema GetSchema([In] bool bCreateIfAbsent);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DeleteSchema();
        /// <summary>
        /// Unlike CreateFolder, this takes an explicit parent folder; pParent is another
        /// IPXC_CollectionFolder passed as an interface pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_CollectionFolder CreateFolderEx([In, MarshalAs(UnmanagedType.BStr)] string sFolderName, [In, MarshalAs(UnmanagedType.Interface)] IPXC_CollectionFolder pParent);
    }

    /// <summary>
    /// Folder interface with name, path, ID, description, dates, named fields of three value types,
    /// and indexed children.
    /// </summary>
    [Guid("92C04A4E-343A-4A3A-95EA-4DC80E2C4573")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FNonExtensible)]
    [ComImport]
    public interface IPXC_CollectionFolder
    {
        /// <summary>
        /// Parent is read-write, so the getter and setter take two consecutive vtable slots.
        /// </summary>
        [DispId(0x60010000)]
        IPXC_CollectionFolder Parent
        {
[return: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }

        [DispId(0x60010002)]
        string Name
        {
[return: MarshalAs(UnmanagedType.BStr)]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }

        /// <summary>
        /// Read-only, so it has a getter slot and no setter.
        /// </summary>
        [DispId(0x60010004)]
        string PathName
        {
[return: MarshalAs(UnmanagedType.BStr)]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// This uint shares the ULONG_T alias with the argument of IPXC_Collection.GetFolderByID.
        /// </summary>
        [DispId(0x60010005)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint ID
        {
[return: ComAliasName("PDFXEdit.ULONG_T")]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
            [param: ComAliasName("PDFXEdit.ULONG_T")]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }

        [DispId(0x60010007)]
        string Description
        {
[return: MarshalAs(UnmanagedType.BStr)]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }

        /// <summary>
        /// DateTime on a COM interface marshals as an OLE Automation DATE, a double counting days,
        /// in both directions.
        /// </summary>
        [DispId(0x60010009)]
        DateTime CreationDate
        {
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }

        [DispId(0x6001000b)]
        DateTime ModificationDate
        {
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }

        /// <summary>
        /// IndexerName makes this the FieldString property, reading and writing a named field as
        /// text through BSTR marshaling.
        /// </summary>
        [IndexerName("FieldString")]
        [DispId(0x6001000d)]
        string this[[In, MarshalAs(UnmanagedType.BStr)] string sName]
        {
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
[return: MarshalAs(UnmanagedType.BStr)]
            get;
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }

        /// <summary>
        /// These are written as explicit get_/set_ methods with SpecialName because they take the
        /// same string key as the FieldString indexer and differ only in value type, which one C#
        /// indexer set cannot express.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [SpecialName]
        double get_FieldNumber([In, MarshalAs(UnmanagedType.BStr)] string sName);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [SpecialName]
        void set_FieldNumber([In, MarshalAs(UnmanagedType.BStr)] string sName, [In] double nValue);
        /// <summary>
        /// Each get_ and set_ method here fills its own vtable slot, so these four must keep their
        /// order among the other members.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        DateTime get_FieldDate([In, MarshalAs(UnmanagedType.BStr)] string sName);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [SpecialName]
        void set_FieldDate([In, MarshalAs(UnmanagedType.BStr)] string sName, [In] DateTime stValue);

        /// <summary>
        /// Each read is a native call, so a loop that re-reads ChildrenCount in its condition calls
        /// across the boundary once per iteration.
        /// </summary>
        [DispId(0x60010013)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint ChildrenCount
        {
[return: ComAliasName("PDFXEdit.ULONG_T")]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// Declared as a SpecialName method because C# indexers cannot carry this name beside
        /// FieldString; the uint index means a negative int must be cast and wraps, for example -1
        /// becomes 4294967295.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_CollectionFolder get_Children([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);
        /// <summary>
        /// The name travels as a BSTR and nothing is returned, so a failure is reported only
        /// through an exception.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void RemoveChildByName([In, MarshalAs(UnmanagedType.BStr)] string sName);
        /// <summary>
        /// The index has the same uint type as the argument of get_Children.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void RemoveChildByIndex([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);
        /// <summary>
        /// The new child comes back as a wrapped folder interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_CollectionFolder InsertNewChild([In, MarshalAs(UnmanagedType.BStr)] string sFolderName);
    }

    /// <summary>
    /// Schema interface that reports and edits the collection's field definitions by index, name or
    /// order.
    /// </summary>
    [Guid("6939D15D-1608-4AEE-BD68-12E05B91CAEF")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FNonExtensible)]
    [ComImport]
    public interface IPXC_CollectionSchema
    {
        [DispId(0x60010000)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint FieldsCount
        {
[return: ComAliasName("PDFXEdit.ULONG_T")]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// The marshaler turns each returned BSTR into a managed string and releases the native
        /// buffer; C# requires every out variable at the call site even when only one value is
        /// needed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetFieldInfoByIndex([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [Out, MarshalAs(UnmanagedType.BStr)] out string sName, [Out, MarshalAs(UnmanagedType.BStr)] out string sText, out PXC_CollectionFieldType nType, [Out, ComAliasName("PDFXEdit.ULONG_T")] out uint nFlags);
        /// <summary>
        /// The name is an input here and the index is an output, the reverse of
        /// GetFieldInfoByIndex.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetFieldInfoByName([In, MarshalAs(UnmanagedType.BStr)] string sName, [Out, ComAliasName("PDFXEdit.ULONG_T")] out uint nIndex, [Out, MarshalAs(UnmanagedType.BStr)] out string sText, out PXC_CollectionFieldType nType, [Out, ComAliasName("PDFXEdit.ULONG_T")] out uint nFlags);
        /// <summary>
        /// nOrderIdx is a signed int passed by reference in both directions, so the caller's value
        /// goes in and whatever the native side writes comes back in the same variable.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetFieldInfoByOrder([In, Out] ref int nOrderIdx, [Out, MarshalAs(UnmanagedType.BStr)] out string sName, [Out, MarshalAs(UnmanagedType.BStr)] out string sText, out PXC_CollectionFieldType nType, [Out, ComAliasName("PDFXEdit.ULONG_T")] out uint nFlags);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void RemoveFieldByName([In, MarshalAs(UnmanagedType.BStr)] string sName);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void RemoveFieldByIndex([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);
        /// <summary>
        /// All five arguments are inputs; nType crosses as the enum's underlying integer and nFlags
        /// as a plain unsigned 32-bit value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AddField([In, ComAliasName("PDFXEdit.ULONG_T")] uint nPos, [In, MarshalAs(UnmanagedType.BStr)] string sName, [In, MarshalAs(UnmanagedType.BStr)] string sText, [In] PXC_CollectionFieldType nType, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags);
    }

    /// <summary>
    /// Color interface exposing its color space, pattern handle, components and comparison with
    /// another color.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FNonExtensible), Guid("F547EF7F-B5E3-4D4A-BECC-5C9AF8280B9F")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [ComImport]
    public interface IPXC_Color
    {
        /// <summary>
        /// Read-only enum, passed back as its underlying integer.
        /// </summary>
        [DispId(0x60010000)]
        PXC_ColorSpaceType CSType
        {
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }

        [DispId(0x60010001)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint CSHandle
        {
[return: ComAliasName("PDFXEdit.ULONG_T")]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
            [param: ComAliasName("PDFXEdit.ULONG_T")]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }

        [DispId(0x60010002)]
        IPXC_ColorSpace ColorSpace
        {
[return: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }

        /// <summary>
        /// DispId 0 is DISPID_VALUE, the default member for late-bound callers; IndexerName gives
        /// get_Value, and leaving out the argument sends ColorType_Auto.
        /// </summary>
        [IndexerName("Value")]
        [DispId(0)]
        IColor this[[In] ColorType nType = ColorType.ColorType_Auto]
        {
[return: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// Read-only unsigned 32-bit value with the ULONG_T alias.
        /// </summary>
        [DispId(0x60010004)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint ValueRGB
        {
[return: ComAliasName("PDFXEdit.ULONG_T")]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// Read-only; each read calls the native object, so a value used several times can be read
        /// once.
        /// </summary>
        [DispId(0x60010005)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint NumComponents
        {
[return: ComAliasName("PDFXEdit.ULONG_T")]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }

        [DispId(0x60010006)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint PatternHandle
        {
[return: ComAliasName("PDFXEdit.ULONG_T")]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
            [param: ComAliasName("PDFXEdit.ULONG_T")]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }

        /// <summary>
        /// Only a reference to one double crosses the boundary, so a caller that wants several
        /// components passes ref to the first element of an array at least nCount long, such as ref
        /// comps[0] with comps = new double[3] and nCount 3.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetComponents([In, ComAliasName("PDFXEdit.ULONG_T")] uint nCount, [Out, In] ref double pComp);
        /// <summary>
        /// The argument order is reversed from GetComponents, pointer first and count second, so
        /// swapping the two calls needs care with positional arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetComponents([In] ref double pComp, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nCount);
        /// <summary>
        /// The bool result arrives as VARIANT_BOOL, the COM interop default, and is mapped to a
        /// managed bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool IsEqual([In, MarshalAs(UnmanagedType.Interface)] IPXC_Color pColor);
    }
}
