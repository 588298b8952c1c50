/*
 * Declares the COM view of one annotation: its type, name, underlying PDF object, page and
 * position, rectangle, flags, per-trigger action lists, dates, optional content, data object and
 * handler. It also covers popup, reply and form-field links. With no InterfaceType attribute the
 * interface is treated as dual, so declaration order must still match the native vtable. Popup and
 * reply links are read through properties and changed only through SetPopup and SetReplyTo.
 */
namespace PDFXEdit
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport]
    [Guid("64AD6ED3-2405-44C8-859C-DF9AAC1F828F")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible)]
    public interface IPXC_Annotation
    {
        [ComAliasName("PDFXEdit.ULONG_T")]
        [DispId(0x60020000)]
        uint Type
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }

        /// <summary>
        /// Strings cross as BSTRs and are converted to and from .NET strings by the marshaler on
        /// each get and set.
        /// </summary>
        [DispId(0x60020001)]
        string Name
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(0x60020003)]
        IPXS_PDFVariant PDFObject
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(0x60020004)]
        IPXC_Page Page
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// PageIndex is unsigned while IndexOnPage is signed, so comparisons between them need an
        /// explicit conversion.
        /// </summary>
        [ComAliasName("PDFXEdit.ULONG_T")]
        [DispId(0x60020005)]
        uint PageIndex
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }

        [DispId(0x60020006)]
        int IndexOnPage
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// The rectangle is exposed as explicit get_Rect/set_Rect methods rather than a property.
        /// These occupy two consecutive vtable slots, and their place between IndexOnPage and Flags
        /// must be kept.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        PXC_Rect get_Rect();

        /// <summary>
        /// The new rectangle is passed by reference and marked In, so it is only read.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void set_Rect([In] ref PXC_Rect Rect);

        [DispId(0x60020009)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint Flags
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: In]
            [param: ComAliasName("PDFXEdit.ULONG_T")]
            set;
        }

        /// <summary>
        /// In C# this is used as annotation[trigger]. IndexerName exposes it as Actions to other
        /// languages, with one action list per PXC_TriggerType.
        /// </summary>
        [IndexerName("Actions")]
        [DispId(0x6002000B)]
        IPXC_ActionsList this[[In] PXC_TriggerType nTrigger]
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        /// <summary>
        /// Dates are plain strings here; nothing in the managed declaration checks their format.
        /// </summary>
        [DispId(0x6002000D)]
        string ModificationDate
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(0x6002000F)]
        string CreationDate
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// Crosses as IUnknown in both directions, so any COM object can be passed to the setter;
        /// which ones the native side accepts is not constrained here.
        /// </summary>
        [DispId(0x60020011)]
        object OC
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.IUnknown)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: In]
            [param: MarshalAs(UnmanagedType.IUnknown)]
            set;
        }

        /// <summary>
        /// Data can be replaced as a whole with an IPXC_AnnotData, the same type that
        /// IPXC_AnnotHandler creates and loads.
        /// </summary>
        [DispId(0x60020013)]
        IPXC_AnnotData Data
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        /// <summary>
        /// Returns the IPXC_AnnotHandler interface, which exposes the creation, copy, appearance
        /// and geometry methods that take an annotation.
        /// </summary>
        [DispId(0x60020015)]
        IPXC_AnnotHandler Handler
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(0x60020016)]
        bool IsMarkup
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// Popup and ReplyTo are read-only; use SetPopup and SetReplyTo to change them.
        /// </summary>
        [DispId(0x60020017)]
        IPXC_Annotation Popup
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(0x60020018)]
        IPXC_Annotation ReplyTo
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(0x60020019)]
        PXC_ReplyType ReplyType
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(0x6002001A)]
        IPXC_FormField Field
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(0x6002001B)]
        string OnValue
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void SetPopup([In][MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pPopup);

        /// <summary>
        /// bToGroup is sent as false when omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void SetReplyTo([In][MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot, [In] bool bToGroup = false);
    }
}
