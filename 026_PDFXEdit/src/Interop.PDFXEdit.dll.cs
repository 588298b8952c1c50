/*
 * Declares managed views of native COM interfaces for Bates numbering parameters, a bookmark tree
 * node, a visibility callback, a CMap with multi-byte decoding and a colour and rendering state.
 * No member has a managed body. Each one is an InternalCall on a ComImport interface, so a call
 * goes straight through the native object's vtable, chosen by the member's declared position, and
 * a failing HRESULT is raised as an exception. The interfaces link to one another and to other
 * library types through interface pointers, such as a bookmark's Parent, Document and Actions or a
 * state's colours. Text crosses as BSTRs, and flags and counts cross as 32-bit integers.
 */
namespace PDFXEdit {


    /// <summary>
    /// A cast or QueryInterface from a native object to this type uses the GUID above, so it must
    /// equal the native interface id exactly. Because the interface is IUnknown-based, calls bind
    /// to vtable slots in the order the members are declared here. The CLR lays out a ComImport
    /// interface from its own declared members, not from IPXC_HeaderAndFooterParams. Inserting,
    /// removing or reordering any property below would therefore move every later call onto a
    /// different native slot.
    /// </summary>
    [global::System.Runtime.InteropServices.GuidAttribute("D90E561A-EFA3-4AF9-9866-C079CA3B9189")]
    [global::System.Runtime.InteropServices.ComImportAttribute()]
    [global::System.Runtime.InteropServices.InterfaceTypeAttribute(global::System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
    public interface IPXC_BatesNumberingParams : IPXC_HeaderAndFooterParams {
        
        /// <summary>
        /// Each accessor of a property is its own slot, getter then setter, so this read-write
        /// property takes two consecutive entries. The DispIds in this file advance by two after
        /// each read-write property and by one after each read-only one. ComAliasName only records
        /// that the native type is ULONG_T. The value is a plain 32-bit unsigned integer, and the
        /// meaning of its bits is decided on the native side.
        /// </summary>
        [global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678272)))]
        uint Flags {
            // The native getter returns the value through an out pointer alongside an HRESULT. The
            // runtime turns that into this return value and throws if the HRESULT reports failure.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
            get;
            // InAttribute marks the value as passed into native code only, so nothing is copied
            // back after the call.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
            set;
        }
        
        /// <summary>
        /// The setter allocates a BSTR copy of the managed string for the call and frees it
        /// afterwards. The getter copies the returned BSTR into a new managed string and releases
        /// the native one, so neither side keeps the other's buffer.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678274)))]
        string FontName {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// A 32-bit float passed by value without conversion. No managed check stops NaN or a
        /// negative value from reaching native code.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678276)))]
        float FontSize {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// Marshalled as an interface pointer. Reading it gives a runtime callable wrapper over the
        /// native object, and assigning null passes a null pointer. IColor is a different interface
        /// type from the IPXC_Color used by IPXC_CState, so a value of one is assigned to the other
        /// only through a cast, which performs QueryInterface.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678278)))]
        IColor FillColor {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// Another raw ULONG_T. The interface accepts any 32-bit unsigned value and leaves checking
        /// it to native code.
        /// </summary>
        [global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678280)))]
        uint UnderlineMode {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
            set;
        }
        
        /// <summary>
        /// The six text properties follow one pattern: left, centre and right for headers, then the
        /// same three for footers. Each is a read-write BSTR property occupying two slots. Their
        /// relative order is part of the binary layout, so regrouping them in source would change
        /// which native text field each call updates.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678282)))]
        string LeftHeaderText {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678284)))]
        string CenterHeaderText {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678286)))]
        string RightHeaderText {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// The footer texts start at DispId 1610678288, two past RightHeaderText, matching the
        /// getter and setter pair before them.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678288)))]
        string LeftFooterText {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678290)))]
        string CenterFooterText {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678292)))]
        string RightFooterText {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// The four margins are floats in top, bottom, left, right order, and each position is a
        /// fixed slot. The managed side neither compares nor clamps them, so any pair of values
        /// reaches native code as given.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678294)))]
        float TopMargin {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678296)))]
        float BottomMargin {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678298)))]
        float LeftMargin {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678300)))]
        float RightMargin {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }

        /// <summary>
        /// DateFormat and PageNumberFormat are BSTR strings passed through unchanged, and any
        /// pattern syntax is interpreted natively. If native code rejects a value with a failing
        /// HRESULT, the setter throws.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678302)))]
        string DateFormat {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678304)))]
        string PageNumberFormat {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// Signed, unlike the ULONG_T members, so negative values can be expressed. Whether they
        /// are accepted depends on the native side.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678306)))]
        int StartPageNumber {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// RangeFlags, Start and End are declared together. Start and End are signed ints, and
        /// nothing on the managed side checks that Start is at most End, so a reversed pair such as
        /// Start 10, End 3 reaches native code as given.
        /// </summary>
        [global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678308)))]
        uint RangeFlags {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
            set;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678310)))]
        int Start {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678312)))]
        int End {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// Here the DispIds jump from the 1610678xxx series to 1610743808, while the slot sequence
        /// simply continues after End's setter. NumberOfDigits, StartNumber, Suffix and Prefix are
        /// the only members outside the first series. Like the rest, they must keep their position,
        /// because vtable dispatch on an IUnknown interface ignores DispIds.
        /// </summary>
        [global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610743808)))]
        uint NumberOfDigits {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
            set;
        }
        
        /// <summary>
        /// DispId and ComAliasName appear in the opposite order from the other properties, which
        /// has no effect. The value is unsigned: converting an int of -1 gives 4294967295 in an
        /// unchecked context and throws OverflowException in a checked one, so convert counts
        /// before assigning.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610743810)))]
        [global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
        uint StartNumber {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
            set;
        }
        
        /// <summary>
        /// Suffix is declared before Prefix, and that order is binary layout. Sorting the members
        /// alphabetically would make each of the two call the other's native slots.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610743812)))]
        string Suffix {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610743814)))]
        string Prefix {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
    }
    /// <summary>
    /// TypeLibTypeAttribute only records type-library flags for tools and does not change dispatch.
    /// As with the other interfaces, the GUID drives QueryInterface and member order drives slot
    /// choice.
    /// </summary>
    [global::System.Runtime.InteropServices.ComImportAttribute()]
    [global::System.Runtime.InteropServices.InterfaceTypeAttribute(global::System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(global::System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible)]
    [global::System.Runtime.InteropServices.GuidAttribute("75CD5048-E42C-4B6F-B7EA-DA64C9F1BABD")]
    public interface IPXC_Bookmark {

        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678272)))]
        string Title {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// Parent, FirstChild, LastChild, Previous and Next are read-only, so the tree cannot be
        /// rewired by assignment. Structural changes go through AddNewChild, AddNewSibling,
        /// AddChild, AddSibling and Unlink below. Each read is a separate native call returning an
        /// interface pointer, and a null pointer arrives as null, so test the result before
        /// chaining calls such as b.Parent.Title.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678274)))]
        IPXC_Bookmark Parent {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Read-only and signed. It is fetched from native code on every read and has no setter
        /// here.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678275)))]
        int Indent {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// A bool on a COM interface is marshalled by default as VARIANT_BOOL, where true is -1 and
        /// false is 0, and the runtime converts it in both directions. No MarshalAs attribute
        /// overrides that here.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678276)))]
        bool Opened {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// PXC_BookmarkStyle crosses as its underlying integer. C# allows any integer to be cast to
        /// the enum, and such a value reaches native code unchecked.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678278)))]
        PXC_BookmarkStyle Style {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }

        /// <summary>
        /// This is the same IColor type as the Bates FillColor, so a wrapper read from one can be
        /// assigned to the other without a cast.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678280)))]
        IColor Color {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }

        /// <summary>
        /// A ULONG_T count. When it is compared with an int index, C# promotes both operands to
        /// long. For example, int i = -1 against a count of 0u compares -1L with 0L, so i &lt;
        /// count is true rather than wrapping.
        /// </summary>
        [global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678282)))]
        uint ChildrenCount {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
            get;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678283)))]
        IPXC_Bookmark FirstChild {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678284)))]
        IPXC_Bookmark LastChild {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678285)))]
        IPXC_Bookmark Previous {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678286)))]
        IPXC_Bookmark Next {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Document and PDFObject return an IPXC_Document and an IPXS_PDFVariant as interface
        /// pointers. Each read goes back to native code, so keep the result in a local when it is
        /// used repeatedly.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678287)))]
        IPXC_Document Document {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678288)))]
        IPXS_PDFVariant PDFObject {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Equality is decided by native code through this slot. Comparing two wrappers with ==
        /// only compares managed references and is not a substitute. A null argument passes a null
        /// pointer. The gap between PDFObject's DispId 1610678288 and Actions' 1610678295 matches
        /// one step for each of the six methods from here to Unlink.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool IsEqual([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] IPXC_Bookmark pBookmark);
        
        /// <summary>
        /// Returns a new bookmark created by native code, wrapped as a runtime callable wrapper.
        /// The flag is marshalled as VARIANT_BOOL, and its effect on placement is decided natively.
        /// </summary>
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        IPXC_Bookmark AddNewChild([global::System.Runtime.InteropServices.InAttribute()] bool bLast);
        
        /// <summary>
        /// Same shape as AddNewChild, but the flag is named bBefore rather than bLast, so a true
        /// value is not assumed to select the same side in both methods.
        /// </summary>
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        IPXC_Bookmark AddNewSibling([global::System.Runtime.InteropServices.InAttribute()] bool bBefore);
        
        /// <summary>
        /// Unlike AddNewSibling, this takes an existing bookmark and returns nothing. The bookmark
        /// comes first and the flag second, and AddChild keeps the same argument order. Failure
        /// surfaces only as an exception, since there is no return value to inspect.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AddSibling([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] IPXC_Bookmark pSibling, [global::System.Runtime.InteropServices.InAttribute()] bool bPrev);
        
        /// <summary>
        /// Takes an existing bookmark plus a flag named like AddNewChild's. A null pChild passes a
        /// null interface pointer to native code.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AddChild([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] IPXC_Bookmark pChild, [global::System.Runtime.InteropServices.InAttribute()] bool bLast);
        
        /// <summary>
        /// Takes no arguments and returns nothing. Any refusal by native code arrives as an
        /// exception raised from the failing HRESULT.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Unlink();

        /// <summary>
        /// A read-write interface-pointer property declared after the methods, so its two slots
        /// follow Unlink's. Assigning null passes a null pointer.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678295)))]
        IPXC_ActionsList Actions { 
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] 
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param:global::System.Runtime.InteropServices.InAttribute()]
            [param:global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            set; 
        }
        
        /// <summary>
        /// Returns an IPXC_Bookmark produced by native code from this one. Compare it with other
        /// bookmarks through IsEqual rather than by reference equality.
        /// </summary>
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        IPXC_Bookmark Clone();
    }
    /// <summary>
    /// An IUnknown-based interface with a single method. A managed class can implement it and be
    /// handed to native code as a COM callable wrapper, in which case native code invokes
    /// IsCIVisible. An exception thrown inside that managed method is turned into a failing HRESULT
    /// for the native caller rather than propagating.
    /// </summary>
    [global::System.Runtime.InteropServices.GuidAttribute("B9D001F0-1382-401A-A042-F34B01A2F1DF")]
    [global::System.Runtime.InteropServices.ComImportAttribute()]
    [global::System.Runtime.InteropServices.InterfaceTypeAttribute(global::System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(global::System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible)]
    public interface IPXC_CIVisibilityCallback {
        
        /// <summary>
        /// nCIPath is a reference to the first of nCIPathLen 32-bit values and travels as a
        /// pointer. An implementation can read only that first value through the ref. Reaching the
        /// others needs unsafe code, such as fixed (uint* p = &amp;nCIPath) and then p[i] for i
        /// below nCIPathLen. A caller holding uint[] path = {2, 0, 5} passes ref path[0] and 3. An
        /// empty array has no element 0 to reference, so it cannot be passed this way.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool IsCIVisible([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] ref uint nCIPath, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nCIPathLen);
    }
    /// <summary>
    /// Marked FDual in its type-library flags but declared IUnknown-based here, so managed calls
    /// still go through the vtable. The DispIds repeated on each getter are metadata for late-bound
    /// callers and do not steer these calls.
    /// </summary>
    [global::System.Runtime.InteropServices.GuidAttribute("7A7FA31F-8F2D-489E-B07A-6A60670088D0")]
    [global::System.Runtime.InteropServices.ComImportAttribute()]
    [global::System.Runtime.InteropServices.InterfaceTypeAttribute(global::System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(global::System.Runtime.InteropServices.TypeLibTypeFlags.FDual | global::System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible)]
    public interface IPXC_CMap {
        
        /// <summary>
        /// Ordering, Registry, Supplement and PDFObject are read-only with one slot each, which is
        /// why their DispIds step by one.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678272)))]
        string Ordering {
            [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678272)))]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678273)))]
        string Registry {
            [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678273)))]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678274)))]
        int Supplement {
            [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678274)))]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678275)))]
        IPXS_PDFVariant PDFObject {
            [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678275)))]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Hands native code a pointer to the referenced byte plus a length nLen. The BSTR it
        /// returns becomes a new managed string, and the runtime frees the native copy. Native code
        /// cannot see the array bounds, so pass ref buf[offset] with nLen no greater than
        /// buf.Length - offset. For a 10-byte buffer at offset 4, that is at most 6.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678276)))]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        string MultiByte2Unicode([global::System.Runtime.InteropServices.InAttribute()] ref byte pMultiByte, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nLen);
        
        /// <summary>
        /// Same pointer-and-length contract as MultiByte2Unicode, returning a ULONG_T. If the
        /// result is used to advance an offset through a buffer, the length passed must shrink with
        /// it. For example, after moving from offset 0 to 2 in an 8-byte buffer, the next call
        /// passes ref buf[2] and 6. A result of 0 would leave the offset unchanged, so such a loop
        /// needs its own exit condition.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678277)))]
        [return: global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        uint GetNextMBLen([global::System.Runtime.InteropServices.InAttribute()] ref byte pMultiByte, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nLen);
    }

    /// <summary>
    /// Exposes a render intent and two IPXC_Color values. The same GUID and slot-order rules apply
    /// as for the other interfaces.
    /// </summary>
    [global::System.Runtime.InteropServices.GuidAttribute("FD32D4AF-2567-4EB3-A56F-AEAC8D1F42D7")]
    [global::System.Runtime.InteropServices.ComImportAttribute()]
    [global::System.Runtime.InteropServices.InterfaceTypeAttribute(global::System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(global::System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible)]
    public interface IPXC_CState {
        
        /// <summary>
        /// Read-only here, with a single slot, so RenderIntent takes the next DispId. Unlike the
        /// Bates Flags property, it has no setter.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678272)))]
        [global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
        uint Flags {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
            get;
        }
        
        /// <summary>
        /// PXC_RenderingIntent crosses as its underlying integer, and any integer cast to the enum
        /// reaches native code unchecked.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678273)))]
        PXC_RenderingIntent RenderIntent {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// FillColor and StrokeColor use IPXC_Color, not the IColor of the bookmark and Bates
        /// interfaces. Assigning an IColor wrapper here needs an explicit cast, which performs
        /// QueryInterface and throws InvalidCastException if the native object lacks the interface.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678275)))]
        IPXC_Color FillColor {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(1610678277)))]
        IPXC_Color StrokeColor {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// Compares against another state in native code and returns a signed int. The managed side
        /// imposes no range on the result, and a null pState passes a null interface pointer.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int Compare([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] IPXC_CState pState);
    }
}
