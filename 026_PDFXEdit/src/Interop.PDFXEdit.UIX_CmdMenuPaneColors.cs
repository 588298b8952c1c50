/*
 * Declares managed views of four COM interfaces so .NET code can call into unmanaged objects: a
 * nestable menu, a pane of lines and bars, a color picker, and an int-keyed table of int values.
 * None of the members has a body. The runtime forwards each call to the COM object behind the
 * reference, binding by declaration order for vtable calls and by DispId for late-bound IDispatch
 * calls. The menu and pane expose their contents through a DISPID_NEWENUM enumerator and a default
 * indexer, so foreach and bracket access both work. The pane and picker repeat the IUIX_ObjImpl
 * members first, in base order, to keep their slots aligned; the colors table has no IDispatch and
 * is reachable only through its vtable.
 */
namespace PDFXEdit {

    /// <summary>
    /// The Guid is what the runtime passes to QueryInterface when a COM object is cast to this
    /// interface, so it must match the unmanaged definition exactly. FDual means the object is
    /// callable both through its vtable and through IDispatch, so member order and every DispId are
    /// part of the contract. FNonExtensible declares that the IDispatch side adds no members at run
    /// time.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.Guid("531DF7F3-0513-443E-BAD5-A1EF75A87C09")]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    public interface IUIX_CmdMenu :
        System.Collections.IEnumerable {

        /// <summary>
        /// DispId -4 is the standard DISPID_NEWENUM slot. The custom marshaler wraps the returned
        /// IEnumVARIANT as a .NET IEnumerator, which lets foreach walk the menu. FRestricted hides
        /// it from scripting and object browsers. The new modifier hides IEnumerable.GetEnumerator,
        /// so this COM-backed version is the one that gets bound.
        /// </summary>
        [System.Runtime.InteropServices.DispId(-4)]
        [System.Runtime.InteropServices.TypeLibFunc(System.Runtime.InteropServices.TypeLibFuncFlags.FRestricted)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler" +
            ", CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11" +
            "d50a3a")]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new System.Collections.IEnumerator GetEnumerator();

        /// <summary>
        /// Default member (DispId 0), so late-bound callers can index the menu without naming a
        /// property. Each element is itself an IUIX_CmdMenu, so an entry can be indexed, counted
        /// and enumerated exactly like the menu that holds it.
        /// </summary>
        [System.Runtime.InteropServices.DispId(0)]
        PDFXEdit.IUIX_CmdMenu this[[System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.ComAliasName("PDFXEdit.ULONG_T")] uint nIndex] {
            // The index is uint (ULONG_T), while DeleteItem, the Find methods and nIndexBefore use
            // int. An int from those methods must be cast before it is used here. An unchecked
            // cast of a negative value such as -1 yields 4294967295, so check the sign first.
            [System.Runtime.InteropServices.DispId(0)]
            [System.Runtime.InteropServices.TypeLibFunc(System.Runtime.InteropServices.TypeLibFuncFlags.FUiDefault)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Count is uint. On an empty menu, Count - 1 wraps to 4294967295, and a loop written as
        /// for (uint i = Count - 1; i &gt;= 0; i--) never ends. Loop upward from 0, or count down
        /// with a signed variable.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743810)]
        [System.Runtime.InteropServices.ComAliasName("PDFXEdit.ULONG_T")]
        uint Count {
            [System.Runtime.InteropServices.DispId(1610743810)]
            [return: System.Runtime.InteropServices.ComAliasName("PDFXEdit.ULONG_T")]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Read-only IUIX_Cmd reference. InsertItem and DeleteItemsByCmd take the same interface
        /// type, so a value read here can be passed straight to them.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743811)]
        PDFXEdit.IUIX_Cmd Cmd {
            [System.Runtime.InteropServices.DispId(1610743811)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Read-write style as a plain int. The property setter replaces the whole value, while
        /// SetStyle below also takes a mask argument.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743812)]
        int Style {
            [System.Runtime.InteropServices.DispId(1610743812)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            // The setter shares DispId 1610743812 with the getter, because IDispatch tells
            // property get from put by call flags rather than by id. Keep both ids identical if
            // this member is edited.
            [System.Runtime.InteropServices.DispId(1610743812)]
            [param: System.Runtime.InteropServices.In()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        [System.Runtime.InteropServices.DispId(1610743814)]
        bool IsSeparator {
            [System.Runtime.InteropServices.DispId(1610743814)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// nStyleMask is optional. With [Optional] and [DefaultParameterValue(0)], the C# compiler
        /// supplies 0 when the argument is left out, so SetStyle(x) sends a mask of 0 to the COM
        /// side.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743815)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SetStyle([System.Runtime.InteropServices.In()] int nStyle, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(0)] int nStyleMask);

        /// <summary>
        /// Returns the inserted entry as an IUIX_CmdMenu. The C# compiler fills omitted arguments
        /// from DefaultParameterValue: InsertItem(cmd) sends nIndexBefore -1, nNewStyle 0 and
        /// nNewStyleMask 0.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743816)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        PDFXEdit.IUIX_CmdMenu InsertItem([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Cmd pCmd, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(-1)] int nIndexBefore, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(0)] int nNewStyle, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(0)] int nNewStyleMask);

        /// <summary>
        /// Same shape as InsertItem, but identifies the command by an int id instead of an IUIX_Cmd
        /// reference. It adds an optional pCustomHandler that defaults to null; a null handler is
        /// marshaled as a null interface pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743817)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        PDFXEdit.IUIX_CmdMenu InsertItem2([System.Runtime.InteropServices.In()] int nCmdID, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(-1)] int nIndexBefore, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(0)] int nNewStyle, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(0)] int nNewStyleMask, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(null)] PDFXEdit.IUIX_CmdHandler pCustomHandler);

        /// <summary>
        /// Here nIndexBefore comes after several other optional parameters. To set only the
        /// position, use a named argument, for example InsertItem3(id, text, handler, nIndexBefore:
        /// 0). That call still sends nTargetID 0, pIcon null and sTip as an empty BSTR. Each string
        /// parameter is marshaled as a COM BSTR for the duration of the call.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743818)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        PDFXEdit.IUIX_CmdMenu InsertItem3([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sItemID, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sText, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_CmdHandler pCmdHandler, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(0)] int nTargetID, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(null)] PDFXEdit.IUIX_Icon pIcon, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue("")] string sTip, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(-1)] int nIndexBefore, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(0)] int nStyle);

        /// <summary>
        /// Unlike InsertItem3, this takes an nState int and no handler or target id. The trailing
        /// optional parameters pIcon, sTip, nIndexBefore and nStyle match InsertItem3 in order and
        /// defaults, so the same named-argument pattern applies.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743819)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        PDFXEdit.IUIX_CmdMenu InsertItem4([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sItemID, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sText, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(0)] int nState, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(null)] PDFXEdit.IUIX_Icon pIcon, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue("")] string sTip, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(-1)] int nIndexBefore, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(0)] int nStyle);

        /// <summary>
        /// nIndexBefore defaults to -1 here, as it does in every insert method of this interface.
        /// InsertSeparator() and InsertItem(cmd) therefore send the same position value.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743820)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void InsertSeparator([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(-1)] int nIndexBefore);

        /// <summary>
        /// Takes a signed int, unlike the uint indexer and Count. A uint loop counter must be cast
        /// before it is passed here.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743821)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DeleteItem([System.Runtime.InteropServices.In()] int nIndex);

        /// <summary>
        /// Both flags are optional. When omitted, bRecursive is true and bFirstOnly is false, so
        /// DeleteItemsByCmd(cmd) sends true, false to the COM side.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743822)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DeleteItemsByCmd([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Cmd pCmd, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(true)] bool bRecursive, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(false)] bool bFirstOnly);

        /// <summary>
        /// Same defaults as DeleteItemsByCmd (true, false), keyed by an int command id instead of
        /// an IUIX_Cmd reference.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743823)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DeleteItemsByCmdID([System.Runtime.InteropServices.In()] int nCmdID, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(true)] bool bRecursive, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(false)] bool bFirstOnly);

        /// <summary>
        /// No member here uses PreserveSig. A failing HRESULT from the COM side is therefore thrown
        /// as an exception, commonly a COMException, rather than returned; this void call reports
        /// failure only that way.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743824)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DeleteAllItems();

        /// <summary>
        /// The source is another IUIX_CmdMenu interface pointer, so any menu or entry obtained
        /// through this interface, including one from the indexer, can be passed.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743825)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void CopyItemsFrom([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_CmdMenu pSrcMenu);

        /// <summary>
        /// pSrcMenu has no [In] attribute, unlike its neighbours, but an interface pointer passed
        /// by value is marshaled inward by default anyway. bRecursive defaults to false here, the
        /// opposite of DeleteItemsByCmd and FindFirstCmd.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743826)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SetSubMenu([System.Runtime.InteropServices.In()] int nCmdID, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_CmdMenu pSrcMenu, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(false)] bool bRecursive);

        /// <summary>
        /// Returns an int position, which can be passed to DeleteItem directly but must be cast for
        /// the uint indexer. bReversed defaults to false when omitted.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743827)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int FindFirstItemByCmdID([System.Runtime.InteropServices.In()] int nCmdID, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(false)] bool bReversed);

        /// <summary>
        /// Looks the command up by name, sent as a BSTR, instead of by id. Unlike
        /// FindFirstItemByCmdID, it has no bReversed option.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743828)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int FindFirstItemByCmdName([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sCmdName);

        /// <summary>
        /// Both results come back through out parameters, which the marshaler assigns after the
        /// call returns. C# callers write DeepFindFirstItemByCmdID(id, out int index, out
        /// IUIX_CmdMenu owner).
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743829)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DeepFindFirstItemByCmdID([System.Runtime.InteropServices.In()] int nCmdID, [System.Runtime.InteropServices.Out()] out int nIndex, [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] out PDFXEdit.IUIX_CmdMenu pOwner);

        /// <summary>
        /// Returns an IUIX_Cmd reference rather than a position. bRecursive defaults to true when
        /// omitted.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743830)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        PDFXEdit.IUIX_Cmd FindFirstCmd([System.Runtime.InteropServices.In()] int nCmdID, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(true)] bool bRecursive);
    }

    /// <summary>
    /// Dual COM interface that extends IUIX_ObjImpl and IEnumerable in C#. COM interop does not lay
    /// out inherited members, so the IUIX_ObjImpl members (Obj, OnPreEvent, OnEvent, OnPostEvent)
    /// are redeclared first with new, in base order. Moving or removing any of them would shift
    /// every later vtable slot.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.Guid("9764FFB4-99C8-4FE5-BF07-225580214F60")]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    public interface IUIX_CmdPane :
        PDFXEdit.IUIX_ObjImpl,
        System.Collections.IEnumerable {

        /// <summary>
        /// The new modifier hides the inherited IUIX_ObjImpl.Obj, so calls made through an
        /// IUIX_CmdPane reference use this slot.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743808)]
        new PDFXEdit.IUIX_Obj Obj {
            [System.Runtime.InteropServices.DispId(1610743808)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// The three event methods take the same pair of interface pointers, a sender and an event.
        /// Each has its own slot and DispId, so a change to one signature does not carry over to
        /// the others.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743809)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnPreEvent([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Obj pSender, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Event pEvent);

        [System.Runtime.InteropServices.DispId(1610743810)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnEvent([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Obj pSender, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Event pEvent);

        [System.Runtime.InteropServices.DispId(1610743811)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnPostEvent([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Obj pSender, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Event pEvent);

        /// <summary>
        /// Same DISPID_NEWENUM enumerator as on IUIX_CmdMenu, redeclared with new so foreach over a
        /// pane goes through the COM enumerator. The indexer below gives the element type as
        /// IUIX_CmdLine.
        /// </summary>
        [System.Runtime.InteropServices.DispId(-4)]
        [System.Runtime.InteropServices.TypeLibFunc(System.Runtime.InteropServices.TypeLibFuncFlags.FRestricted)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler" +
            ", CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11" +
            "d50a3a")]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new System.Collections.IEnumerator GetEnumerator();

        /// <summary>
        /// Default member (DispId 0) returning IUIX_CmdLine. The index is uint, while InsertLine,
        /// DeleteLine and GetLineIndex work with int.
        /// </summary>
        [System.Runtime.InteropServices.DispId(0)]
        PDFXEdit.IUIX_CmdLine this[[System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.ComAliasName("PDFXEdit.ULONG_T")] uint nIndex] {
            [System.Runtime.InteropServices.DispId(0)]
            [System.Runtime.InteropServices.TypeLibFunc(System.Runtime.InteropServices.TypeLibFuncFlags.FUiDefault)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// uint like the menu Count, so Count - 1 on an empty pane wraps to 4294967295.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809346)]
        [System.Runtime.InteropServices.ComAliasName("PDFXEdit.ULONG_T")]
        uint Count {
            [System.Runtime.InteropServices.DispId(1610809346)]
            [return: System.Runtime.InteropServices.ComAliasName("PDFXEdit.ULONG_T")]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        [System.Runtime.InteropServices.DispId(1610809347)]
        int Side {
            [System.Runtime.InteropServices.DispId(1610809347)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        [System.Runtime.InteropServices.DispId(1610809348)]
        int ActualSize {
            [System.Runtime.InteropServices.DispId(1610809348)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        [System.Runtime.InteropServices.DispId(1610809349)]
        bool IsVert {
            [System.Runtime.InteropServices.DispId(1610809349)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// The rectangle is passed [In, Out] by reference. The struct is marshaled to the COM side
        /// and copied back after the call, so the caller's tagRECT may hold different values
        /// afterwards. bCalcOnly defaults to false when omitted.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809350)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SetParentClientArea([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref PDFXEdit.tagRECT stNewClientArea, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(false)] bool bCalcOnly);

        [System.Runtime.InteropServices.DispId(1610809351)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Update();

        /// <summary>
        /// Both position arguments default to -1 and bForceToNewLine to false, so InsertBar(bar)
        /// sends -1, -1, false. It returns nothing, unlike InsertLine, which returns the created
        /// line.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809352)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void InsertBar([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_CmdBar pBar, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(-1)] int nLineIndex, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(-1)] int nBarIndex, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(false)] bool bForceToNewLine);

        /// <summary>
        /// Returns the created IUIX_CmdLine. Omitted arguments send nIndexBefore -1 and bMinimized
        /// false.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809353)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        PDFXEdit.IUIX_CmdLine InsertLine([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(-1)] int nIndexBefore, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(false)] bool bMinimized);

        [System.Runtime.InteropServices.DispId(1610809354)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DeleteLine([System.Runtime.InteropServices.In()] int nIndex);

        /// <summary>
        /// Returns an int position for a line. It can go straight to DeleteLine, but needs a cast
        /// to uint for the indexer.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809355)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int GetLineIndex([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_CmdLine pLine);

        [System.Runtime.InteropServices.DispId(1610809356)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Clear();

        [System.Runtime.InteropServices.DispId(1610809357)]
        bool IsMinimized {
            [System.Runtime.InteropServices.DispId(1610809357)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        [System.Runtime.InteropServices.DispId(1610809358)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Expand();

        [System.Runtime.InteropServices.DispId(1610809359)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Minimize();

        [System.Runtime.InteropServices.DispId(1610809360)]
        bool IsHidden {
            [System.Runtime.InteropServices.DispId(1610809360)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        [System.Runtime.InteropServices.DispId(1610809361)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Show();

        [System.Runtime.InteropServices.DispId(1610809362)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Hide();

        /// <summary>
        /// Read-write int whose getter and setter share DispId 1610809363. Keep them identical if
        /// either is edited.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809363)]
        int BorderStyle {
            [System.Runtime.InteropServices.DispId(1610809363)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(1610809363)]
            [param: System.Runtime.InteropServices.In()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// bHighlight defaults to true, so Highlight() sends true. The other state requires passing
        /// false explicitly.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809365)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Highlight([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(true)] bool bHighlight);
    }

    /// <summary>
    /// Dual COM interface that, like IUIX_CmdPane, repeats the IUIX_ObjImpl members first and in
    /// base order so its vtable slots line up. It does not extend IEnumerable.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.Guid("374870A4-B4C3-45F6-8253-4E880ECD9B61")]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    public interface IUIX_ColorPicker :
        PDFXEdit.IUIX_ObjImpl {

        [System.Runtime.InteropServices.DispId(1610743808)]
        new PDFXEdit.IUIX_Obj Obj {
            [System.Runtime.InteropServices.DispId(1610743808)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Same event trio as on IUIX_CmdPane, in the same order, because both interfaces repeat
        /// the same IUIX_ObjImpl members slot for slot.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743809)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnPreEvent([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Obj pSender, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Event pEvent);

        [System.Runtime.InteropServices.DispId(1610743810)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnEvent([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Obj pSender, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Event pEvent);

        [System.Runtime.InteropServices.DispId(1610743811)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnPostEvent([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Obj pSender, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Event pEvent);

        /// <summary>
        /// Read-write IUIX_Obj reference, marshaled as an interface pointer in both directions. The
        /// setter shares DispId 1610809344 with the getter.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809344)]
        PDFXEdit.IUIX_Obj NotifyTarget {
            [System.Runtime.InteropServices.DispId(1610809344)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(1610809344)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Read-write IUIX_Font reference, marshaled as an interface pointer in both directions.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809346)]
        PDFXEdit.IUIX_Font Font {
            [System.Runtime.InteropServices.DispId(1610809346)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(1610809346)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// DefaultColor and Color are distinct properties with distinct DispIds. Assigning one does
        /// not go through the other's accessors.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809348)]
        PDFXEdit.IColor DefaultColor {
            [System.Runtime.InteropServices.DispId(1610809348)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(1610809348)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Setting Color passes an IColor interface pointer; reading it returns whatever IColor the
        /// COM side hands back.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809350)]
        PDFXEdit.IColor Color {
            [System.Runtime.InteropServices.DispId(1610809350)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(1610809350)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// The color goes across as an IColor interface pointer. sTitle is optional and defaults to
        /// "" when left out.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809352)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AddCustomColor([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IColor pItem, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue("")] string sTitle);

        /// <summary>
        /// A signed int count, unlike the uint Count of the menu and pane. It pairs with the int
        /// index of the CustomColor indexer, so no cast is needed between them.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809353)]
        int CustomColorsCount {
            [System.Runtime.InteropServices.DispId(1610809353)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// IndexerName renames the compiled property to CustomColor, which is the name late-bound
        /// and non-C# callers see; C# code still writes picker[i]. Its DispId is not 0, so it is
        /// not the default member.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809354)]
        [System.Runtime.CompilerServices.IndexerName("CustomColor")]
        PDFXEdit.IColor this[[System.Runtime.InteropServices.In()] int nIndex] {
            [System.Runtime.InteropServices.DispId(1610809354)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        [System.Runtime.InteropServices.DispId(1610809355)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ClearCustomColors();

        /// <summary>
        /// stPos is passed by reference and marked [In]. nFlags defaults to 0 when omitted.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809356)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ShowPopup([System.Runtime.InteropServices.In()] ref PDFXEdit.tagRECT stPos, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(0)] int nFlags);

        /// <summary>
        /// bAnimated defaults to false, so HidePopup() sends false.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809357)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void HidePopup([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(false)] bool bAnimated);

        /// <summary>
        /// ShowMoreColorsDlg takes only modal flags. ShowMoreColorsDlg2 below adds a tagRECT passed
        /// by reference. Both default nModalFlags to 0.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809358)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ShowMoreColorsDlg([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(0)] int nModalFlags);

        [System.Runtime.InteropServices.DispId(1610809359)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ShowMoreColorsDlg2([System.Runtime.InteropServices.In()] ref PDFXEdit.tagRECT stDlgPos, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(0)] int nModalFlags);
    }

    /// <summary>
    /// IUnknown-only interface with no IDispatch, so members carry no DispIds and bind purely by
    /// vtable slot. The declaration order Get, Put, pOp, Clear must match the unmanaged layout
    /// exactly; inserting or reordering a member would call the wrong function.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
    [System.Runtime.InteropServices.Guid("E65E7C74-576B-4787-87FF-04A2C7D94A0C")]
    public interface IUIX_ColorsTable {

        /// <summary>
        /// Takes an int key and returns an int. Any failing HRESULT surfaces as a thrown exception
        /// rather than as a returned value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int Get([System.Runtime.InteropServices.In()] int nKey);

        /// <summary>
        /// Takes the key and an int color value and returns nothing.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Put([System.Runtime.InteropServices.In()] int nKey, [System.Runtime.InteropServices.In()] int nColor);

        /// <summary>
        /// Takes a key and returns nothing. On this vtable-only interface the call binds by slot
        /// position, so the member name plays no part in which function runs.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void pOp([System.Runtime.InteropServices.In()] int nKey);

        /// <summary>
        /// Last slot of this interface. It shares its name with IUIX_CmdPane.Clear, but the two are
        /// unrelated slots on different interfaces.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Clear();
    }
}
