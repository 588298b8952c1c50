/*
 * Declares managed views of native UIX COM interfaces in the PDFXEdit namespace: a group with
 * header and footer, a multi-item icon, image pixel data, an animated progress indicator and an
 * index navigator. Every member is runtime-implemented, so each call goes through the runtime's
 * COM wrapper to the native object. None of the members uses PreserveSig, so a failing HRESULT is
 * raised as a COMException, and the declared return type carries the out/retval value. The order
 * of members in each interface fixes its vtable layout, so members must not be reordered, inserted
 * or removed.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
    /// <summary>
    /// TypeLibType 0x10C0 combines the dispatchable, non-extensible and dual flags, so this
    /// interface can be called both through its vtable and through IDispatch by DispId. It derives
    /// from IUIX_ObjImpl, but COM interop does not place inherited members in a derived interface's
    /// vtable. That is why the base members are declared again first below.
    /// </summary>
    [Guid("C3E2C472-5A54-4169-98DE-CED5FEDB39F2"), TypeLibType(0x10C0), ComImport]
    public interface IUIX_Group : IUIX_ObjImpl
    {
        /// <summary>
        /// Obj and the three event methods repeat the IUIX_ObjImpl members so they fill the first
        /// slots. Their DispIds come from a separate range from the group's own members declared
        /// after them.
        /// </summary>
        [DispId(1610743808)]
        IUIX_Obj Obj { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743808)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// OnPreEvent, OnEvent and OnPostEvent each take the sending object and the event as
        /// In-only COM interface pointers, so the callee cannot replace the caller's references.
        /// </summary>
        [DispId(1610743809), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnPreEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        [DispId(1610743810), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743811)]
        void OnPostEvent([MarshalAs(UnmanagedType.Interface), In] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

        // Properties
        [DispId(1610809344)]
        string Text { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809344)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809344)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// Like Text above, Tooltip is marshaled as a BSTR. The getter's native string is converted
        /// into a managed string and released by the marshaler, and the setter passes a temporary
        /// BSTR built from the managed string.
        /// </summary>
        [DispId(1610809346)]
        string Tooltip { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809346)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809346)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// Each get/set property takes two vtable slots, getter first and then setter. That is why
        /// the DispIds here advance by two from one property to the next.
        /// </summary>
        [DispId(1610809348)]
        IUIX_Font Font { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809348)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809348)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(1610809350)]
        IUIX_Icon Icon { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809350)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809350)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(1610809352)]
        int TextColor { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809352)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809352)] [param: In] set; }
        [DispId(1610809354)]
        int DrawTextFlags { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809354)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809354)] [param: In] set; }
        /// <summary>
        /// AdjustRects takes the client rectangle by reference as input only and hands back header,
        /// inner and footer rectangles through out parameters. Because tagRECT is a struct, each
        /// out value lands in a variable the caller owns.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809356)]
        void AdjustRects([In] ref tagRECT stClientRect, out tagRECT stHeaderRect, out tagRECT stInnerRect, [Out, Optional] out tagRECT stFooterRect);
        [DispId(1610809357)]
        string FooterText { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809357)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809357)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(1610809359)]
        IUIX_Icon FooterIcon { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809359)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809359)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(1610809361)]
        int FooterTextColor { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809361)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809361)] [param: In] set; }
        [DispId(1610809363)]
        int FooterDrawTextFlags { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809363)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809363)] [param: In] set; }
        /// <summary>
        /// HeaderMinHeight and FooterMinHeight are plain ints with no range checked on the managed
        /// side. Whatever value is set reaches the native object unchanged.
        /// </summary>
        [DispId(1610809365)]
        int HeaderMinHeight { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809365)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809365)] [param: In] set; }
        [DispId(1610809367)]
        int FooterMinHeight { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809367)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809367)] [param: In] set; }
    }

}

namespace PDFXEdit
{
    /// <summary>
    /// InterfaceType(1) is InterfaceIsIUnknown, so this interface is vtable-only. Calls bind by
    /// slot order, and the DispId attributes on its members play no part in making them.
    /// </summary>
    [ComImport, InterfaceType(1), Guid("0DD779EB-D9AA-4448-904C-9DA8CAE1FB26")]
    public interface IUIX_Icon
    {
        /// <summary>
        /// ID has only a getter and takes a single slot, so ScaleType's DispId is one above it.
        /// ScaleType has a getter and setter, so ItemsCount's DispId is two above ScaleType's.
        /// </summary>
        [DispId(1610678272)]
        string ID { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(1610678273)]
        int ScaleType { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        /// <summary>
        /// ItemsCount reports how many items the icon holds. GetItemSize, GetItem and RemoveItem
        /// take an nItemIndex that is not checked on the managed side, so an out-of-range index
        /// reaches native code and any failure comes back as a COMException.
        /// </summary>
        [DispId(1610678275)]
        int ItemsCount { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }

        // Methods
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int GetOptimalItem([In] ref tagSIZE nSize, [In] int nScaleType, out tagSIZE nOptSize);
        /// <summary>
        /// GetItemSize returns the tagSIZE struct by value as the native call's retval.
        /// GetOptimalItem, declared just above, takes a requested size by reference plus a scale
        /// type, and returns an int together with a size written to nOptSize.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        tagSIZE GetItemSize([In] int nItemIndex);
        /// <summary>
        /// GetItem yields two outputs: an IUIX_ImageData interface pointer, wrapped in a runtime
        /// callable wrapper, and the source rectangle within it. AddItem takes the same pair of
        /// image and rectangle as inputs.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetItem([In] int nItemIndex, [MarshalAs(UnmanagedType.Interface)] out IUIX_ImageData pSrc, out tagRECT stSrcRect);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AddItem([MarshalAs(UnmanagedType.Interface), In] IUIX_ImageData pSrc, [In] ref tagRECT stSrcRect);
        /// <summary>
        /// AddFromHandle receives the icon handle as a 32-bit uint. The HANDLE_T alias only records
        /// the type library's name for that type.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AddFromHandle([In, ComAliasName("PDFXEdit.HANDLE_T")] uint hIcon);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void RemoveItem([In] int nItemIndex);
    }

}

namespace PDFXEdit
{
    /// <summary>
    /// A vtable-only interface that exposes an image buffer's geometry through the read-only Scan0,
    /// Width, Height and Stride. It also offers two writers: Fill, which takes a rectangle, and
    /// Clear, which does not.
    /// </summary>
    [ComImport, InterfaceType(1), Guid("98FC993C-A3B2-41EC-8933-9EE7E52008EF")]
    public interface IUIX_ImageData
    {
        /// <summary>
        /// Scan0 is returned as a uint under the PARAM_T alias rather than as an IntPtr, so any use
        /// of it as an address needs an explicit conversion by the caller.
        /// </summary>
        [DispId(1610678272), ComAliasName("PDFXEdit.PARAM_T")]
        uint Scan0 { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: ComAliasName("PDFXEdit.PARAM_T")] get; }
        [DispId(1610678273)]
        int Width { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(1610678274)]
        int Height { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(1610678275)]
        int Stride { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }

        // Methods
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Fill([In] ref tagRECT stPart, [Optional, DefaultParameterValue(0), In] int nRGBAColor);
        /// <summary>
        /// Both Fill and Clear mark nRGBAColor as Optional with DefaultParameterValue(0), so a C#
        /// caller may omit it and 0 is passed. Fill also needs a tagRECT, passed by reference,
        /// naming the part to fill.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Clear([In, Optional, DefaultParameterValue(0)] int nRGBAColor);
    }
}

namespace PDFXEdit
{
    /// <summary>
    /// Uses the same dual, dispatchable layout as IUIX_Group. The IUIX_ObjImpl members are declared
    /// again first, followed by Start, Stop and the appearance properties, in vtable order.
    /// </summary>
    [Guid("1F3AF5ED-2318-4412-8EAD-758ACE549097"), ComImport, TypeLibType(0x10C0)]
    public interface IUIX_IndProgress : IUIX_ObjImpl
    {
        [DispId(1610743808)]
        IUIX_Obj Obj { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743808)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743809)]
        void OnPreEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743810)]
        void OnEvent([MarshalAs(UnmanagedType.Interface), In] IUIX_Obj pSender, [MarshalAs(UnmanagedType.Interface), In] IUIX_Event pEvent);
        [DispId(1610743811), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnPostEvent([MarshalAs(UnmanagedType.Interface), In] IUIX_Obj pSender, [MarshalAs(UnmanagedType.Interface), In] IUIX_Event pEvent);
        /// <summary>
        /// Start and Stop take no arguments and return nothing. Any state they change lives in the
        /// native object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809344)]
        void Start();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809345)]
        void Stop();

        /// <summary>
        /// Color0, Color1, Radius and DotsCount are ints, while StrokeWidth, Speed and Opacity are
        /// doubles. Each managed type must match the native parameter exactly, or the value would
        /// be read with the wrong size across the boundary.
        /// </summary>
        [DispId(1610809346)]
        int Color0 { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809346)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809346)] [param: In] set; }
        [DispId(1610809348)]
        int Color1 { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809348)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809348)] [param: In] set; }
        [DispId(1610809350)]
        double StrokeWidth { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809350)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809350)] [param: In] set; }
        [DispId(1610809352)]
        int Radius { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809352)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809352)] [param: In] set; }
        [DispId(1610809354)]
        double Speed { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809354)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809354)] [param: In] set; }
        /// <summary>
        /// DotsCount is passed to the native object without any bound checked here.
        /// </summary>
        [DispId(1610809356)]
        int DotsCount { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809356)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809356)] [param: In] set; }
        [DispId(1610809358)]
        double Opacity { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809358)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809358)] [param: In] set; }
    }

}

namespace PDFXEdit
{
    /// <summary>
    /// Same redeclared IUIX_ObjImpl prefix as the other derived interfaces, followed by the
    /// navigator's own properties and UpdateItems.
    /// </summary>
    [TypeLibType(0x10C0), Guid("6CCBAA52-8111-4806-B7EA-E0672F8382CD"), ComImport]
    public interface IUIX_IndexNavigator : IUIX_ObjImpl
    {
        [DispId(1610743808)]
        IUIX_Obj Obj { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743808)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743809)]
        void OnPreEvent([MarshalAs(UnmanagedType.Interface), In] IUIX_Obj pSender, [MarshalAs(UnmanagedType.Interface), In] IUIX_Event pEvent);
        [DispId(1610743810), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [MarshalAs(UnmanagedType.Interface), In] IUIX_Event pEvent);
        [DispId(1610743811), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnPostEvent([MarshalAs(UnmanagedType.Interface), In] IUIX_Obj pSender, [MarshalAs(UnmanagedType.Interface), In] IUIX_Event pEvent);

        /// <summary>
        /// NotifyTarget takes an IUIX_Obj, and Callbacks further down takes an
        /// IUIX_IndexNavigatorCallbacks. Both are set by passing a COM interface pointer to the
        /// native object.
        /// </summary>
        [DispId(1610809344)]
        IUIX_Obj NotifyTarget { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809344)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809344)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        /// <summary>
        /// Count and SelIndex are unsigned (ULONG_T), while UpdateItems takes signed ints. Moving
        /// values between them needs a cast in C#, and a value above int.MaxValue does not fit an
        /// UpdateItems parameter.
        /// </summary>
        [DispId(1610809346), ComAliasName("PDFXEdit.ULONG_T")]
        uint Count { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809346)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809346)] [param: In, ComAliasName("PDFXEdit.ULONG_T")] set; }
        [DispId(1610809348), ComAliasName("PDFXEdit.ULONG_T")]
        uint SelIndex { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809348)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809348)] [param: In, ComAliasName("PDFXEdit.ULONG_T")] set; }
        /// <summary>
        /// IdealHeight has only a getter, which is why Callbacks' DispId is just one above it.
        /// </summary>
        [DispId(1610809350)]
        int IdealHeight { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809350)] get; }
        [DispId(1610809351)]
        IUIX_IndexNavigatorCallbacks Callbacks { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809351)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809351)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        /// <summary>
        /// UpdateItems passes a start and a count as ints, and nothing on the managed side checks
        /// them against Count.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809353)]
        void UpdateItems([In] int nStart, [In] int nCount);
    }

}
