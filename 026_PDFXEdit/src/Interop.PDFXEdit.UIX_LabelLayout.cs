/*
 * Declares two COM interfaces that managed code uses to drive native PDFXEdit UI objects: a text
 * label and a layout that arranges panes. Neither has a managed body. Each member is an
 * InternalCall stub that the runtime forwards through the object's vtable, and DispId gives the
 * matching late-bound ID. The layout's calls build and reshape a set of IUIX_LayoutItem
 * containers: Insert and InsertNewSubContainer add items under a given parent, MoveItem and the
 * Wrap methods rearrange them, and Load and Save move the layout to and from a CoAUX_Cab. Member
 * order is part of the contract, since the runtime assigns vtable slots by declaration order.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
    /// <summary>
    /// The Guid must match the native interface ID, because the runtime asks the COM object for
    /// this ID when it is cast to IUIX_Label; a wrong value makes the cast fail.
    /// </summary>
    [ComImport]
    [Guid("CF3EA9CF-3882-4A6A-A9A4-BC56D8B5B083")]
    [TypeLibType((short)0x10C0)]
    public interface IUIX_Label : IUIX_ObjImpl
    {
        /// <summary>
        /// These first four members sit ahead of the label's own properties and keep DispIds in the
        /// 0x60020000 range. Moving or removing any of them would shift every later vtable slot and
        /// send calls to the wrong native method.
        /// </summary>
        [DispId(0x60020000)]
        IUIX_Obj Obj
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x60020000)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// OnPreEvent, OnEvent and OnPostEvent share one signature taking the sender and the event.
        /// Both are marshaled as COM interface pointers, so a managed caller passes the wrapper
        /// objects it already holds.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60020001)]
        void OnPreEvent([In][MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender,
                        [In][MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60020002)]
        void OnEvent([In][MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender,
                     [In][MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60020003)]
        void OnPostEvent([In][MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender,
                         [In][MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

        /// <summary>
        /// A read-write property takes two vtable slots, getter then setter, under one DispId. The
        /// IDs here step by two (0x60030000, 0x60030002, 0x60030004), leaving each odd value
        /// unused.
        /// </summary>
        [DispId(0x60030000)]
        IUIX_Obj NotifyTarget
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x60030000)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x60030000)]
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        /// <summary>
        /// Text and Tooltip cross the boundary as BSTR. The getter turns the returned BSTR into a
        /// managed string, and the setter passes the managed string as a BSTR.
        /// </summary>
        [DispId(0x60030002)]
        string Text
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x60030002)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x60030002)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(0x60030004)]
        string Tooltip
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x60030004)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x60030004)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(0x60030006)]
        IUIX_Font Font
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x60030006)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x60030006)]
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        /// <summary>
        /// TextColor, DrawTextFlags and State travel as plain 32-bit ints with no conversion, so
        /// their bit layouts are defined only by the native side.
        /// </summary>
        [DispId(0x60030008)]
        int TextColor
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x60030008)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x60030008)]
            [param: In]
            set;
        }

        [DispId(0x6003000A)]
        int DrawTextFlags
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x6003000A)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x6003000A)]
            [param: In]
            set;
        }

        [DispId(0x6003000C)]
        int State
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x6003000C)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x6003000C)]
            [param: In]
            set;
        }

        /// <summary>
        /// IdealSize is get-only, so it takes one slot and the next ID, 0x6003000F, follows
        /// directly. The tagSIZE struct is returned by value.
        /// </summary>
        [DispId(0x6003000E)]
        tagSIZE IdealSize
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x6003000E)]
            get;
        }

        /// <summary>
        /// Unlike IdealSize, CalcIdealSize takes an input. A caller fitting the label into an area
        /// 200 units wide passes 200 as nClientWidth and reads the returned tagSIZE.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003000F)]
        tagSIZE CalcIdealSize([In] int nClientWidth);
    }

    /// <summary>
    /// IUIX_Layout exposes layout items through Root, the FloatingRoot indexer and Client, and
    /// panes through get_Pane, ActivePane and get_LastActivePane. Its Guid must match the native
    /// interface ID for the same reason as the label's.
    /// </summary>
    [ComImport]
    [Guid("79A56420-B280-448E-B2DC-9ECF68F82A34")]
    [TypeLibType((short)0x10C0)]
    public interface IUIX_Layout : IUIX_ObjImpl
    {
        /// <summary>
        /// As in IUIX_Label, the leading four members must keep this position and order for the
        /// vtable slots to line up.
        /// </summary>
        [DispId(0x60020000)]
        IUIX_Obj Obj
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x60020000)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60020001)]
        void OnPreEvent([In][MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender,
                        [In][MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60020002)]
        void OnEvent([In][MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender,
                     [In][MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60020003)]
        void OnPostEvent([In][MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender,
                         [In][MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

        [DispId(0x60030000)]
        IUIX_Obj NotifyTarget
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x60030000)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x60030000)]
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        [DispId(0x60030002)]
        int ClusterID
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x60030002)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x60030002)]
            [param: In]
            set;
        }

        /// <summary>
        /// UpdatesLocked has only a getter, so managed callers can change the lock state only
        /// through LockUpdates and UnLockUpdates. A bool in a COM interface marshals as
        /// VARIANT_BOOL by default.
        /// </summary>
        [DispId(0x60030004)]
        bool UpdatesLocked
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x60030004)]
            get;
        }

        /// <summary>
        /// A failing HRESULT from any of these calls is thrown as an exception. If such an
        /// exception skips UnLockUpdates, the unlock never runs; putting UnLockUpdates in a finally
        /// block keeps the two calls paired.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030005)]
        void LockUpdates();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030006)]
        void UnLockUpdates();

        /// <summary>
        /// The C# compiler inserts the default at each call site, so Update() sends false to the
        /// native method.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030007)]
        void Update([In] bool bForce = false);

        /// <summary>
        /// Load and Save take a CoAUX_Cab as the source or destination, and Load also takes a
        /// callback interface. These parameters lack [In], but by-value interface parameters
        /// marshal in-only by default, and nFlags defaults to 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030008)]
        void Load([MarshalAs(UnmanagedType.Interface)] CoAUX_Cab pSrc,
                  [MarshalAs(UnmanagedType.Interface)] IUIX_LayoutLoadCallback pLoadCb,
                  [In] int nFlags = 0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030009)]
        void Save([MarshalAs(UnmanagedType.Interface)] CoAUX_Cab pDest,
                  [In] int nFlags = 0);

        [DispId(0x6003000A)]
        IUIX_LayoutItem Root
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x6003000A)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// FloatingRootsCount pairs with the FloatingRoot indexer, and PanesCount with get_Pane.
        /// Both counts are ULONG_T mapped to uint, so a uint loop counter compares with them
        /// without casts.
        /// </summary>
        [DispId(0x6003000B)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint FloatingRootsCount
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x6003000B)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }

        /// <summary>
        /// IndexerName gives the indexer's property the name FloatingRoot for other .NET languages,
        /// while C# callers still write layout[i] with a uint index.
        /// </summary>
        [IndexerName("FloatingRoot")]
        [DispId(0x6003000C)]
        IUIX_LayoutItem this[[In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex]
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x6003000C)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(0x6003000D)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint PanesCount
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x6003000D)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }

        /// <summary>
        /// SpecialName plus the get_ prefix marks get_Pane as a parameterized property accessor. No
        /// C# property is declared for it, so C# code calls get_Pane(i) as an ordinary method.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(0x6003000E)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IUIX_Obj get_Pane([In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);

        /// <summary>
        /// get_LastActivePane sends -1 when nID is omitted. Unlike ActivePane it is a method, which
        /// lets it take that argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(0x6003000F)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IUIX_Obj get_LastActivePane([In] int nID = -1);

        [DispId(0x60030010)]
        IUIX_Obj ActivePane
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x60030010)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Insert takes the pane, a title and the parent container and returns an IUIX_LayoutItem.
        /// pSize is passed by ref, so the caller must supply a tagSIZE variable rather than an
        /// expression, for example Insert(pane, title, parent, ref size).
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030011)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IUIX_LayoutItem Insert([In][MarshalAs(UnmanagedType.Interface)] IUIX_Obj pPane,
                               [In][MarshalAs(UnmanagedType.BStr)] string pTitle,
                               [In][MarshalAs(UnmanagedType.Interface)] IUIX_LayoutItem pParentContainer,
                               [In] ref tagSIZE pSize,
                               [In] int nItemStyle = 0,
                               [In] int nInsertBeforeChild = -1,
                               [In] bool bHidden = false);

        /// <summary>
        /// InsertNewSubContainer takes the same container arguments as Insert but no pane or title.
        /// Its style, insert position and hidden flag default to 0, -1 and false.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030012)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IUIX_LayoutItem InsertNewSubContainer([In][MarshalAs(UnmanagedType.Interface)] IUIX_LayoutItem pParentContainer,
                                              [In] ref tagSIZE pSize,
                                              [In] int nSubContainerStyle = 0,
                                              [In] int nInsertBeforeChild = -1,
                                              [In] bool bHidden = false);

        /// <summary>
        /// GetItem maps a pane object to its IUIX_LayoutItem, which callers need for item-based
        /// calls such as MoveItem or WrapItemByNewContainer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030013)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IUIX_LayoutItem GetItem([In][MarshalAs(UnmanagedType.Interface)] IUIX_Obj pPane);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030014)]
        void Remove([In][MarshalAs(UnmanagedType.Interface)] IUIX_Obj pPane, [In] int nFlags = 0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030015)]
        void RemoveAll();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030016)]
        void MoveItem([In][MarshalAs(UnmanagedType.Interface)] IUIX_LayoutItem pItem,
                      [In][MarshalAs(UnmanagedType.Interface)] IUIX_LayoutItem pDestParentContainer,
                      [In] int nDestInsertBeforeChild = -1);

        /// <summary>
        /// WrapItemByNewContainer defaults its style to 0. WrapAllChildrenByNewSubContainer has no
        /// default, so every call must pass nNewSubContainerStyle.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030017)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IUIX_LayoutItem WrapItemByNewContainer([In][MarshalAs(UnmanagedType.Interface)] IUIX_LayoutItem pItem,
                                               [In] int nNewContainerStyle = 0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030018)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IUIX_LayoutItem WrapAllChildrenByNewSubContainer([In][MarshalAs(UnmanagedType.Interface)] IUIX_LayoutItem pSrcContainer,
                                                          [In] int nNewSubContainerStyle);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030019)]
        void DisposeContainer([In][MarshalAs(UnmanagedType.Interface)] IUIX_LayoutItem pContainer);

        /// <summary>
        /// NewContainerStyle and Client are read-write, so the IDs again step by two: 0x6003001A,
        /// then 0x6003001C, then HighlightPane at 0x6003001E.
        /// </summary>
        [DispId(0x6003001A)]
        int NewContainerStyle
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x6003001A)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x6003001A)]
            [param: In]
            set;
        }

        [DispId(0x6003001C)]
        IUIX_LayoutItem Client
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x6003001C)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0x6003001C)]
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        /// <summary>
        /// Like Remove and GetItem, HighlightPane takes the pane object itself rather than its
        /// layout item.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003001E)]
        void HighlightPane([In][MarshalAs(UnmanagedType.Interface)] IUIX_Obj pPane);
    }
}
