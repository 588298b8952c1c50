/*
 * Defines annotation-data COM interfaces. IPXC_AnnotData carries the common colour, text,
 * rotation, border, opacity and blend settings, and IPXC_AnnotData_Caret adds markup text fields
 * plus caret symbol, position and size. Neither declares InterfaceType, so the runtime treats both
 * as dual, and their vtables start with the IDispatch methods before the members listed here. The
 * DispId groups 0x6002, 0x6003 and 0x6004 separate the common, markup and caret-only members.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;

    [ComImport, Guid("5D9A0718-306A-4B2E-8097-A2719A728DA3"), TypeLibType((short) 0x1080)]
    public interface IPXC_AnnotData
    {
        [DispId(0x60020000), ComAliasName("PDFXEdit.ULONG_T")]
        uint AnnotType { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }

        [DispId(0x60020001)]
        IColor Color { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x60020003)]
        string Contents { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(0x60020005)]
        double Rotation { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }


        /// <summary>
        /// Border is a pair of SpecialName methods and not a C# property, because the setter takes
        /// the struct by ref, which a property setter cannot express. Callers call get_Border() and
        /// set_Border(ref value) directly. The getter returns the struct by value, so changing that
        /// copy has no effect until it is passed back to set_Border.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        PXC_AnnotBorder get_Border();
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_Border([In] ref PXC_AnnotBorder pBorder);
        [DispId(0x60020009)]
        double Opacity { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x6002000b)]
        PXC_BlendMode BlendMode { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
    }

    /// <summary>
    /// Although it derives from IPXC_AnnotData_Markup, it must restate the common and markup
    /// members ahead of its own, in the same order. Dropping one of these redeclarations would move
    /// Symbol, Position and Size onto the wrong native slots.
    /// </summary>
    [TypeLibType((short) 0x1080), ComImport, Guid("11022531-356C-481C-9365-BD8357E454DC")]
    public interface IPXC_AnnotData_Caret : IPXC_AnnotData_Markup
    {
        [DispId(0x60020000), ComAliasName("PDFXEdit.ULONG_T")]
        uint AnnotType { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }

        [DispId(0x60020001)]
        IColor Color { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x60020003)]
        string Contents { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(0x60020005)]
        double Rotation { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }




        [SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        PXC_AnnotBorder get_Border();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_Border([In] ref PXC_AnnotBorder pBorder);
        [DispId(0x60020009)]
        double Opacity { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x6002000b)]
        PXC_BlendMode BlendMode { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// Intent, Title, Subject and RichContent are all BSTR-marshalled strings, so a null
        /// managed string is passed as a null BSTR.
        /// </summary>
        [DispId(0x60030000)]
        string Intent { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x60030002)]
        string Title { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x60030004)]
        string Subject { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(0x60030006)]
        string RichContent { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }


        [DispId(0x60040000)]
        PXC_AnnotCaretSymbol Symbol { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }


        /// <summary>
        /// Position follows the same get_/set_ pattern as Border: the PXC_Point comes back by value
        /// and is written through set_Position(ref point), so edit a local copy and pass it back.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        PXC_Point get_Position();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_Position([In] ref PXC_Point pPosition);
        [DispId(0x60040004)]
        double Size { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
    }


}
