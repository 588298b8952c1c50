/*
 * Declares the managed view of a native command-bar object. Every member is an InternalCall that
 * the runtime forwards through the object's dual COM interface, so the behaviour lives in the
 * native library. Because no member uses PreserveSig, a failing HRESULT reaches the caller as an
 * exception rather than as a return code. Callers reach boxes through the indexer, Count and the
 * enumerator, and reach items either inside a chosen box or through the int-indexed Flat members.
 * The insert, delete and move calls edit the bar's contents, while Size, MakeFloating, Show, Hide
 * and Redraw change how it is laid out and shown.
 */
namespace PDFXEdit
{
    using System;
    using System.Collections;
    using System.Diagnostics.Contracts;
    using System.Drawing;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Security;

    /// <summary>
    /// The Guid is the interface identifier the runtime asks for when a COM object is cast to this
    /// type, so it must match the native interface. ComImport means only COM objects implement it.
    /// Declaration order defines the vtable slot order, so reordering, inserting or removing
    /// members sends calls to the wrong native method.
    /// </summary>
    [Guid("87CBE853-7868-4688-8847-BFE67802F826")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [ComImport]
    public interface IUIX_CmdBar : IUIX_ObjImpl, IEnumerable
    {
        /// <summary>
        /// These first four members sit at the front of the vtable, ahead of the bar's own members,
        /// whose DispIds start at 1610809346. A ComImport interface does not take slots from the
        /// interface it inherits, so they must be declared here and stay first.
        /// </summary>
        [DispId(1610743808)]
        IUIX_Obj Obj
        {
            // The returned interface pointer is wrapped in a runtime callable wrapper, so the
            // caller gets a managed object it can cast to other COM interfaces.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743808)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// The three event members take the same two arguments, passed in only as interface
        /// pointers. A managed object passed here is exposed to native code through a COM callable
        /// wrapper.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743809)]
        void OnPreEvent([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In] [MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743810)]
        void OnEvent([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In] [MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743811)]
        void OnPostEvent([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In] [MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

        /// <summary>
        /// DispId -4 is the standard new-enumerator id. The custom marshaler wraps the native
        /// IEnumVARIANT in an IEnumerator, which is what lets foreach run over a bar. FRestricted
        /// hides the member from type-library browsers but not from managed callers.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-4)]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();

        /// <summary>
        /// DispId 0 marks this as the default member. The index is an unsigned ULONG_T, so negative
        /// positions cannot be expressed. For example, for (uint i = 0; i &lt; bar.Count; i++)
        /// visits bar[0] through bar[Count - 1].
        /// </summary>
        [DispId(0)]
        IUIX_CmdItemBox this[[In] [ComAliasName("PDFXEdit.ULONG_T")] uint nIndex]
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0)]
            [TypeLibFunc(TypeLibFuncFlags.FUiDefault)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// ULONG_T maps to uint, matching the indexer's parameter type, so the two can be compared
        /// without casts.
        /// </summary>
        [DispId(1610809346)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint Count
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809346)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }

        [DispId(1610809347)]
        int ID
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809347)]
            get;
        }

        [DispId(1610809348)]
        IUIX_CmdLine Line
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809348)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(1610809349)]
        IUIX_CmdBar Parent
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809349)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(1610809350)]
        IUIX_Obj Owner
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809350)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            // The setter shares the getter's DispId, and late-bound callers tell the two apart
            // through the property-put dispatch flag. Through this interface the call goes
            // straight to the setter's vtable slot.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809350)]
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        [DispId(1610809352)]
        bool IsPopupMenu
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809352)]
            get;
        }

        [DispId(1610809353)]
        bool IsPopupBox
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809353)]
            get;
        }

        [DispId(1610809354)]
        bool IsVert
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809354)]
            get;
        }

        [DispId(1610809355)]
        bool HasChevron
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809355)]
            get;
        }

        [DispId(1610809356)]
        string Title
        {
            // The returned BSTR is copied into a managed string, and the marshaler releases the
            // native buffer.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809356)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            // The runtime builds a temporary BSTR from the managed string for the duration of the
            // call.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809356)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1610809358)]
        IUIX_Icon Icon
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809358)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809358)]
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        [DispId(1610809360)]
        IUIX_Font Font
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809360)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809360)]
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        /// <summary>
        /// Size can be set, while ActualSize below is read-only. Both use the same enum type, and
        /// nothing on the managed side keeps them equal.
        /// </summary>
        [DispId(1610809362)]
        UIX_CmdBarSize Size
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809362)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809362)]
            [param: In]
            set;
        }

        [DispId(1610809364)]
        UIX_CmdBarSize ActualSize
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809364)]
            get;
        }

        /// <summary>
        /// Omitted arguments are filled in by the C# compiler at the call site. For example,
        /// InsertNewBox("a") sends -1, Default, Default and 0, and the native side decides what
        /// those values mean. InsertNewBox2 differs only in taking the box id as an int instead of
        /// a string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809365)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IUIX_CmdItemBox InsertNewBox([In] [MarshalAs(UnmanagedType.BStr)] string pNewBoxID, [In] int nInsertBefore = -1, [In] UIX_CmdItemSize nIdealSize = UIX_CmdItemSize.UIX_CmdItemSize_Default, [In] UIX_CmdItemSize nLowerSize = UIX_CmdItemSize.UIX_CmdItemSize_Default, [In] int nStyle = 0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809366)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IUIX_CmdItemBox InsertNewBox2([In] int nNewBoxID, [In] int nInsertBefore = -1, [In] UIX_CmdItemSize nIdealSize = UIX_CmdItemSize.UIX_CmdItemSize_Default, [In] UIX_CmdItemSize nLowerSize = UIX_CmdItemSize.UIX_CmdItemSize_Default, [In] int nStyle = 0);

        /// <summary>
        /// The index and count are signed ints, unlike the indexer's uint. Calling DeleteBoxes(i)
        /// passes a count of 1.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809367)]
        void DeleteBoxes([In] int nIndex, [In] int nCount = 1);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809368)]
        void Clear();

        /// <summary>
        /// When pNewBar is omitted, a null interface pointer is sent to the native side.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809369)]
        void MoveBoxes([In] int nIndex, [In] int nNewIndex, [In] int nCount = 1, [In] [MarshalAs(UnmanagedType.Interface)] IUIX_CmdBar pNewBar = null);

        /// <summary>
        /// Besides the position, this takes a separate nBoxIndex, which defaults to 0. Both style
        /// arguments default to 0. InsertItem2 sends a command id in place of the command object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809370)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IUIX_CmdItem InsertItem([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Cmd pCmd, [In] int nIndexBefore = -1, [In] int nNewStyle = 0, [In] int nNewStyleMask = 0, [In] int nBoxIndex = 0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809371)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IUIX_CmdItem InsertItem2([In] int nCmdID, [In] int nIndexBefore = -1, [In] int nNewStyle = 0, [In] int nNewStyleMask = 0, [In] int nBoxIndex = 0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809372)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IUIX_CmdItem InsertSeparator([In] int nIndexBefore = -1, [In] int nStyle = 0, [In] int nBoxIndex = 0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809373)]
        void DeleteItemsByCmd([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Cmd pCmd, [In] bool bRecursive = true, [In] bool bFirstOnly = false);

        /// <summary>
        /// The name travels as a BSTR built for the call. The result is a wrapped interface like
        /// the other lookups.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809374)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IUIX_CmdItem FindFirstItemByCmdName([In] [MarshalAs(UnmanagedType.BStr)] string sCmdName);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809375)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IUIX_CmdItem FindFirstItemByCmdID([In] int nCmdID);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809376)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IUIX_CmdItem FindItemByCtl([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pCtl);

        /// <summary>
        /// The Flat members use one int position, nFlatIndex, instead of a box index plus a
        /// position. FlatGetItemsCount returns the bound as uint, so cast it before comparing it
        /// with these int indexes.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809377)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IUIX_CmdItem FlatInsertItem([In] [MarshalAs(UnmanagedType.Interface)] IUIX_Cmd pCmd, [In] int nFlatIndexBefore = -1, [In] int nNewStyle = 0, [In] int nNewStyleMask = 0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809378)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IUIX_CmdItem FlatInsertItem2([In] int nCmdID, [In] int nFlatIndexBefore = -1, [In] int nNewStyle = 0, [In] int nNewStyleMask = 0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809379)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IUIX_CmdItem FlatInsertSeparator([In] int nFlatIndexBefore = -1, [In] int nStyle = 0);

        /// <summary>
        /// Unlike the non-flat lookups, this returns an int position, not an item object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809380)]
        int FlatFindFirstItemByCmdName([In] [MarshalAs(UnmanagedType.BStr)] string sCmdName);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809381)]
        int FlatFindFirstItemByCmdID([In] int nCmdID);

        /// <summary>
        /// Use this as the bound for FlatGetItem, FlatDeleteItem and FlatItemIsSeparator,
        /// converting it to int first.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809382)]
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        uint FlatGetItemsCount();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809383)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IUIX_CmdItem FlatGetItem([In] int nFlatIndex);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809384)]
        void FlatDeleteItem([In] int nFlatIndex);

        /// <summary>
        /// The bool return is marshaled from a VARIANT_BOOL, which is the default for COM interface
        /// methods.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809385)]
        bool FlatItemIsSeparator([In] int nFlatIndex);

        /// <summary>
        /// This is read-only. Its state changes only through LockUpdates and UnLockUpdates, and the
        /// managed side enforces no pairing or count between them.
        /// </summary>
        [DispId(1610809386)]
        bool UpdatesLocked
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809386)]
            get;
        }

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809387)]
        void LockUpdates();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809388)]
        void UnLockUpdates();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809389)]
        void Update();

        [DispId(1610809390)]
        bool IsFloating
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809390)]
            get;
        }

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809391)]
        void MakeFloating([In] bool bIdealSize = false);

        /// <summary>
        /// The rectangle is passed as a pointer to the caller's tagRECT. [In] tells the marshaler
        /// that no value needs to come back.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809392)]
        void MakeFloating2([In] ref tagRECT stPos, [In] bool bIdealSize = false);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809393)]
        void Show();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809394)]
        void Hide();

        [DispId(1610809395)]
        bool IsHidden
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809395)]
            get;
        }

        [DispId(1610809396)]
        bool IsMinimized
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809396)]
            get;
        }

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809397)]
        void Expand();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809398)]
        void Minimize();

        /// <summary>
        /// BorderStyle is a plain int in both directions, so no enum limits which values can be
        /// set.
        /// </summary>
        [DispId(1610809399)]
        int BorderStyle
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809399)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809399)]
            [param: In]
            set;
        }

        /// <summary>
        /// Because of the default, Highlight() is compiled as Highlight(true).
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809401)]
        void Highlight([In] bool bHighlight = true);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809402)]
        void Redraw();
    }
}
