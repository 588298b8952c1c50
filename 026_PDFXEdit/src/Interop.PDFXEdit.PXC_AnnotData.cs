/*
 * Declares the COM interfaces that let .NET code read and write the data of three annotation
 * kinds: a shared markup layer, line annotations built on it, and link annotations built directly
 * on the base annotation data interface. Every member is an InternalCall stub with no managed
 * body. The runtime forwards each call to the native object through the vtable slot given by the
 * member's position in declaration order, so members must not be reordered, removed or inserted.
 * Struct-valued data moves through explicit get_/set_ method pairs, strings marshal as BSTRs, and
 * a failing HRESULT surfaces as an exception because no member uses PreserveSig.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit {

    /// <summary>
    /// Line annotation data. Although it inherits Markup, a ComImport interface gets vtable slots
    /// only for the members it declares itself. It therefore first repeats every Markup member in
    /// Markup's exact order, and then adds its own line members.
    /// </summary>
    [TypeLibType((short)4224)]
    [Guid("74241EDA-26AF-4F26-89CC-DB968190332D")]
    [ComImport()]
    public interface IPXC_AnnotData_Line : IPXC_AnnotData_Markup {
        /// <summary>
        /// Read-only; ComAliasName only records that the native type-library type of this uint is
        /// ULONG_T.
        /// </summary>
        [DispId(1610743808)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint AnnotType { [return: ComAliasName("PDFXEdit.ULONG_T")] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// Passed as a COM interface pointer, so the setter hands over an IColor object rather than
        /// copying colour components.
        /// </summary>
        [DispId(1610743809)]
        IColor Color { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        [DispId(1610743811)]
        string Contents { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// Rotation, like the other numeric properties, takes its single DispId even though it
        /// fills a getter slot and a setter slot.
        /// </summary>
        [DispId(1610743813)]
        double Rotation { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// Border is a get_/set_ method pair rather than a property because the setter takes the
        /// struct by ref, which a C# property setter cannot declare. SpecialName keeps the
        /// accessor-style names. The pair occupies the slots between Rotation and Opacity.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        PXC_AnnotBorder get_Border();

        /// <summary>
        /// [In] ref passes the caller's struct by address without copying any change back.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_Border([In] ref PXC_AnnotBorder pBorder);
        [DispId(1610743817)]
        double Opacity { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// The enum marshals as its underlying integer.
        /// </summary>
        [DispId(1610743819)]
        PXC_BlendMode BlendMode { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// Intent opens the Markup-level members; their DispIds come from a separate block, the
        /// 1610809344 series, distinct from the base-level 1610743808 series.
        /// </summary>
        [DispId(1610809344)]
        string Intent { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(1610809346)]
        string Title { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(1610809348)]
        string Subject { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(1610809350)]
        string RichContent { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// FColor starts this interface's own members, which use a third DispId block, the
        /// 1610874880 series.
        /// </summary>
        [DispId(1610874880)]
        IColor FColor { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        [DispId(1610874882)]
        IColor SColor { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        [DispId(1610874884)]
        double LeaderLine { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(1610874886)]
        double LeaderLineExtension { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(1610874888)]
        double LeaderLineOffset { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(1610874890)]
        bool ShowCaption { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(1610874892)]
        bool CaptionInLine { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// Same pattern as Border: a PXC_Size struct read by return value and written by [In] ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        PXC_Size get_CaptionOffset();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_CaptionOffset([In] ref PXC_Size pOffset);
        /// <summary>
        /// Holds an IPXC_Measure object by interface pointer; the setter replaces the reference.
        /// </summary>
        [DispId(1610874896)]
        IPXC_Measure Measure { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        /// <summary>
        /// Both endpoints come back in one call through out parameters, which the marshaler fills
        /// from the native output. If the call fails, an exception is thrown instead of returning.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetLinePoints(out PXC_Point pStartPoint, out PXC_Point
                           pEndPoint);

            /// <summary>
            /// Both points go in by address in one call, so start and end are replaced together;
            /// the caller's structs stay unchanged.
            /// </summary>
            [MethodImpl(MethodImplOptions.InternalCall)]
        void SetLinePoints([In] ref PXC_Point pStartPoint, [In] ref
                           PXC_Point pEndPoint);
        /// <summary>
        /// Endings are read through out parameters but written by value in SetLineEndings, unlike
        /// the by-ref point pair.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetLineEndings(out PXC_AnnotLineEndingStyle pStart, out PXC_AnnotLineEndingStyle pEnd);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetLineEndings([In] PXC_AnnotLineEndingStyle nStart, [In] PXC_AnnotLineEndingStyle nEnd);
        /// <summary>
        /// The two scales are read together, one per line end, matching the start/end order of the
        /// setters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetEndingsScale(out double pStartScale, out double
                             pEndScale);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetEndingsScale([In] double nStartScale, [In] double pEndScale);
    }

    /// <summary>
    /// Link data derives from IPXC_AnnotData directly, not from Markup, so it has no Intent, Title,
    /// Subject or RichContent. Its own members start at HighlighMode.
    /// </summary>
    [ComImport()]
    [Guid("6A899108-DFCC-4A0F-8E6D-D39EE5D1B623")]
    [TypeLibType((short)4224)]
    public interface IPXC_AnnotData_Link : IPXC_AnnotData {
        [DispId(1610743808)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint AnnotType { [return: ComAliasName("PDFXEdit.ULONG_T")] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1610743809)]
        IColor Color { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        [DispId(1610743811)]
        string Contents { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(1610743813)]
        double Rotation { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// A struct pair like Border; it must stay in this position so that Opacity and later
        /// members keep their slots.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        PXC_AnnotBorder get_Border();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_Border([In] ref PXC_AnnotBorder pBorder);

        [DispId(1610743817)]
        double Opacity { [MethodImpl(MethodImplOptions.InternalCall)] get;
            [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(1610743819)]
        PXC_BlendMode BlendMode { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// Read and written as an enum value; the name is used as declared.
        /// </summary>
        [DispId(1610809344)]
        PXC_AnnotHighlightMode HighlighMode { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// Quads are exchanged as an IPXC_QuadsF interface pointer, so the getter returns a
        /// collection object rather than a copied array.
        /// </summary>
        [DispId(1610809346)]
        IPXC_QuadsF Quads { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        /// <summary>
        /// The bounding box uses a get_/set_ pair because the setter passes the PXC_Rect by [In]
        /// ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        PXC_Rect get_BBox();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_BBox([In] ref PXC_Rect pBBox);
    }

    /// <summary>
    /// Markup layer shared by markup annotations such as lines. `new` hides the same-named members
    /// inherited from IPXC_AnnotData, so these redeclarations bind to this interface's own vtable
    /// slots in base order.
    /// </summary>
    [TypeLibType((short)4224)]
    [Guid("C67295DD-F7F3-4CAD-9BE0-CD3900A01CCE")]
    [ComImport()]
    public interface IPXC_AnnotData_Markup : IPXC_AnnotData {
        [DispId(1610743808)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        new 
        uint AnnotType { [return: ComAliasName("PDFXEdit.ULONG_T")] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1610743809)]
        new 
        IColor Color { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        [DispId(1610743811)]
        string Contents { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(1610743813)]
        new 
        double Rotation { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// Border stays a method pair here too, with `new` on both halves.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        new 
        PXC_AnnotBorder get_Border();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        new 
        void set_Border([In] ref PXC_AnnotBorder pBorder);

        [DispId(1610743817)]
        new double Opacity { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(1610743819)]
        new 
        PXC_BlendMode BlendMode { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// The string properties accept null, which marshals as a null BSTR.
        /// </summary>
        [DispId(1610809344)]
        string Intent { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(1610809346)]
        string Title { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(1610809348)]
        string Subject { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// RichContent is the last Markup slot. IPXC_AnnotData_Line repeats the list, so any member
        /// added here must also be added to Line at the same position, before FColor.
        /// </summary>
        [DispId(1610809350)]
        string RichContent { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
    }
}
