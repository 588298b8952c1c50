/*
 * Declares managed COM interop views of native UI command objects: a collection of commands that
 * can be looked up or removed by string or integer ID, a colour-button command, a handler
 * interface, and the item that places one command on a bar or menu. Commands come from the
 * collection, and each item exposes its command, box, bar and control back through read-only
 * properties. A handler is passed into AddNew, AddNew2 and DeleteAll. Its methods take commands,
 * items and owners, and they return controls, sizes, states and submenus through out and ref
 * parameters. Every call goes through the runtime's COM stubs, so the order in which members are
 * declared fixes their vtable slots.
 */
namespace PDFXEdit
{

    /// <summary>
    /// The type library flags 4288 combine FDual, FNonExtensible and FDispatchable, so callers can
    /// bind through the vtable or late through IDispatch. Keep members in their current order,
    /// because a ComImport interface maps declaration order to vtable slots and reordering would
    /// call the wrong native function. No member uses PreserveSig, so any failing HRESULT surfaces
    /// as a COMException rather than a return code.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("E31522CE-AB58-45E5-95CC-D51B4429C8EB")]
    [System.Runtime.InteropServices.TypeLibType((short)4288)]
    public interface IUIX_CmdCollection : System.Collections.IEnumerable
    {
        /// <summary>
        /// DispId -4 is DISPID_NEWENUM and TypeLibFunc 1 marks it restricted. The custom marshaler
        /// wraps the native IEnumVARIANT as an IEnumerator, which is what lets foreach walk the
        /// collection. Current is typed object, so each element needs a cast to IUIX_Cmd. The new
        /// modifier hides IEnumerable.GetEnumerator, so this marshaled declaration is the one used
        /// through the interface.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(-4)]
        [System.Runtime.InteropServices.TypeLibFunc((short)1)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new System.Collections.IEnumerator GetEnumerator();

        /// <summary>
        /// DispId 0 makes this the default member for late-bound callers, and C# sees it as the
        /// indexer coll[i]. The index is a uint aliased to ULONG_T, so a negative int must be cast
        /// before it can be passed.
        /// </summary>
        [System.Runtime.InteropServices.DispId(0)]
        IUIX_Cmd this[[System.Runtime.InteropServices.In] [System.Runtime.InteropServices.ComAliasName("PDFXEdit.ULONG_T")] uint nIndex]
        {
            // TypeLibFunc 512 is FUiDefault, which marks this getter as the default for
            // user-interface purposes in the type library.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.TypeLibFunc((short)512)]
            [System.Runtime.InteropServices.DispId(0)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Count is unsigned, so a loop such as for (uint i = 0; i &lt; coll.Count; i++) indexes
        /// without casts. With a Count of 0 the body never runs, whereas an int counter compared
        /// with it would need a conversion.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743810)]
        [System.Runtime.InteropServices.ComAliasName("PDFXEdit.ULONG_T")]
        uint Count
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610743810)]
            [return: System.Runtime.InteropServices.ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }

        /// <summary>
        /// Both IDs travel as BSTRs and the handler travels as an interface pointer. A managed
        /// object passed as pHandler reaches native code through a COM callable wrapper. The
        /// returned IUIX_Cmd is the command that was created.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743811)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IUIX_Cmd AddNew([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sID, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sTargetID, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_CmdHandler pHandler);

        /// <summary>
        /// Integer-ID counterpart of AddNew, with the same handler parameter. Integer IDs are
        /// signed here, unlike the unsigned positional index of the indexer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743812)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IUIX_Cmd AddNew2([System.Runtime.InteropServices.In] int nID, [System.Runtime.InteropServices.In] int nTargetID, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_CmdHandler pHandler);

        /// <summary>
        /// Removes by command object, while Delete2 removes by integer ID. Neither one takes a
        /// handler.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743813)]
        void Delete([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Cmd pCmd);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743814)]
        void Delete2([System.Runtime.InteropServices.In] int nCmdID);

        /// <summary>
        /// The default nFlags of 0 is compiled into each caller that omits it, so changing the
        /// default here has no effect on callers that have already been built.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743815)]
        void DeleteItems([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Cmd pCmd, [System.Runtime.InteropServices.In] int nFlags = 0);

        /// <summary>
        /// Lookup by string ID; Find2 is the integer-ID version. Both return the command as an
        /// interface pointer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743816)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IUIX_Cmd Find([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sID);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743817)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IUIX_Cmd Find2([System.Runtime.InteropServices.In] int nID);

        /// <summary>
        /// Of the removal calls this is the only one that takes a handler, which goes across as an
        /// interface pointer, like the one given to AddNew.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743818)]
        void DeleteAll([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_CmdHandler pHandler);
    }

    /// <summary>
    /// Also dual and dispatchable (4288). It inherits IUIX_ObjImpl, yet it must restate that
    /// interface's members, because COM interop does not chain a base interface's vtable into a
    /// derived ComImport interface.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("A527388D-E382-4227-BDAA-D8278C7B1924")]
    [System.Runtime.InteropServices.TypeLibType((short)4288)]
    public interface IUIX_CmdColorBtn : IUIX_ObjImpl
    {
        /// <summary>
        /// The new redeclarations of Obj and the three event hooks fill the first vtable slots.
        /// Removing or reordering them would shift Color and ColorPicker onto the wrong native
        /// entries.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743808)]
        new IUIX_Obj Obj
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610743808)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// The pre, main and post hooks share one signature: the sender object and the event, both
        /// marshaled as interface pointers.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743809)]
        new void OnPreEvent([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Obj pSender, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Event pEvent);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743810)]
        new void OnEvent([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Obj pSender, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Event pEvent);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743811)]
        new void OnPostEvent([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Obj pSender, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Event pEvent);

        /// <summary>
        /// Getter and setter share one DispId, the usual form for a COM property get/put pair. The
        /// colour crosses as an IColor interface pointer, not as a value.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809344)]
        IColor Color
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809344)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            // Putting the colour passes an interface reference in, so the caller hands over an
            // IColor object rather than a numeric colour value.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809344)]
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }

        /// <summary>
        /// Read-only, so the colour picker can be reached through the button but cannot be replaced
        /// from managed code.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809346)]
        IUIX_ColorPicker ColorPicker
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809346)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
    }

    /// <summary>
    /// InterfaceType 1 is InterfaceIsIUnknown, so this interface is vtable-only with no IDispatch
    /// and no DispIds. Late-bound callers cannot reach it, and a managed implementation must keep
    /// exactly this method order.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.InterfaceType((short)1)]
    [System.Runtime.InteropServices.Guid("157CA85B-4378-4A20-B060-37C61DED02A9")]
    public interface IUIX_CmdHandler
    {
        /// <summary>
        /// pCtl is a pure out parameter, so a C# implementation must assign it, even if only to
        /// null, before returning. The command and the parent bar are inputs only.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnCreateNewCtl([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Cmd pCmd, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_CmdBar pParent, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] out IUIX_Obj pCtl);

        /// <summary>
        /// The three tagSIZE values are ref with In and Out, so they arrive holding values and any
        /// changes the implementer makes are marshaled back. An implementation may leave any of
        /// them unchanged.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnGetCtlSizes([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_CmdItem pItem, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref tagSIZE nSize, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref tagSIZE nMinSize, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref tagSIZE nMaxSize);

        /// <summary>
        /// nState is out-only, so an implementer must always assign it. The command, the item and
        /// the owner object are all passed in together.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnGetItemState([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Cmd pCmd, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_CmdItem pItem, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Obj pOwner, out int nState);

        /// <summary>
        /// The submenu is returned through an out interface pointer, and a C# implementer must
        /// assign it before returning.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnGetItemSubMenu([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_CmdItem pItem, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] out IUIX_CmdMenu pSubMenu);

        /// <summary>
        /// nNotifyData carries the PARAM_T alias but is declared as a 32-bit uint here, so it holds
        /// at most uint.MaxValue. nCode is a signed int.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnNotify([System.Runtime.InteropServices.In] int nCode, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Cmd pCmd, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_CmdItem pItem, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Obj pOwner, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.ComAliasName("PDFXEdit.PARAM_T")] uint nNotifyData);

        /// <summary>
        /// Both rectangles are passed by reference but marked In only, so the implementer treats
        /// them as inputs describing where to draw the icon and the clip area.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnDrawItemIcon([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_RenderContext pRC, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_CmdItem pItem, [System.Runtime.InteropServices.In] ref tagRECT stIconRect, [System.Runtime.InteropServices.In] ref tagRECT stClip);
    }

    /// <summary>
    /// Dual and dispatchable (4288), like the collection. Member order fixes the vtable slots here
    /// too.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("6F64923D-567C-4603-82D9-1AAABB307C20")]
    [System.Runtime.InteropServices.TypeLibType((short)4288)]
    public interface IUIX_CmdItem
    {
        /// <summary>
        /// Link from the item back to the command it presents. Box, Bar and Ctl give the other
        /// objects the item is tied to.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743808)]
        IUIX_Cmd Cmd
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610743808)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }

        [System.Runtime.InteropServices.DispId(1610743809)]
        IUIX_CmdItemBox Box
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610743809)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }

        [System.Runtime.InteropServices.DispId(1610743810)]
        IUIX_CmdBar Bar
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610743810)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }

        [System.Runtime.InteropServices.DispId(1610743811)]
        IUIX_Obj Ctl
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610743811)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Read-only here. Style, just below, can be both read and written.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743812)]
        int State
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610743812)]
            get;
        }

        /// <summary>
        /// Style can be replaced whole through this setter, or changed through SetStyle with a
        /// mask.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743813)]
        int Style
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610743813)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610743813)]
            [param: System.Runtime.InteropServices.In]
            set;
        }

        /// <summary>
        /// nStyleMask defaults to 0 at each call site that omits it. Callers that want a mask must
        /// pass it themselves.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743815)]
        void SetStyle([System.Runtime.InteropServices.In] int nStyle, [System.Runtime.InteropServices.In] int nStyleMask = 0);

        /// <summary>
        /// Settable, so code can attach a different IUIX_CmdMenu to an item directly, apart from
        /// the handler's OnGetItemSubMenu callback.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743816)]
        IUIX_CmdMenu SubMenu
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610743816)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610743816)]
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }

        /// <summary>
        /// Index and FlatIndex are signed ints, unlike the collection's unsigned indexer, so mixing
        /// them needs an explicit conversion.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743818)]
        int Index
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610743818)]
            get;
        }

        [System.Runtime.InteropServices.DispId(1610743819)]
        int FlatIndex
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610743819)]
            get;
        }

        /// <summary>
        /// The tagRECT struct comes back by value. Because there is no PreserveSig, the runtime
        /// takes it from a hidden out parameter of the native method.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743820)]
        tagRECT Rect
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610743820)]
            get;
        }

        /// <summary>
        /// nRectIndex has no In attribute, but it is passed by value, so it is an input all the
        /// same.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743821)]
        tagRECT GetRect(int nRectIndex);

        /// <summary>
        /// Under COM interop a bool defaults to VARIANT_BOOL marshaling. The same holds for the
        /// other Is properties and for the bool parameters below.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743822)]
        bool IsSeparator
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610743822)]
            get;
        }

        [System.Runtime.InteropServices.DispId(1610743823)]
        bool IsNonBreakSeparator
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610743823)]
            get;
        }

        [System.Runtime.InteropServices.DispId(1610743824)]
        bool IsHardBreakSeparator
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610743824)]
            get;
        }

        /// <summary>
        /// Both flags default to true at the call site, so ShowPopup() with no arguments shows the
        /// popup with animation.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743825)]
        void ShowPopup([System.Runtime.InteropServices.In] bool bShow = true, [System.Runtime.InteropServices.In] bool bAnimated = true);

        /// <summary>
        /// nDuration defaults to 4294967295u, which is uint.MaxValue and the largest ULONG_T value.
        /// nFlags defaults to 0.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743826)]
        void Highlight([System.Runtime.InteropServices.In] int nFlags = 0, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.ComAliasName("PDFXEdit.ULONG_T")] uint nDuration = 4294967295u);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743827)]
        void Redraw();

        /// <summary>
        /// Deletion is invoked on the item itself and takes no arguments, unlike the collection's
        /// deletions, which are given a command or an ID.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743828)]
        void Delete();

        /// <summary>
        /// The single bool is passed by value, so it is an input, and it is marshaled as
        /// VARIANT_BOOL.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743829)]
        void Show(bool bShow);

        /// <summary>
        /// Read-only. Visibility is changed through Show, since this interface has no setter for
        /// it.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743830)]
        bool IsVisible
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610743830)]
            get;
        }

        /// <summary>
        /// Read-only. Nothing in this interface sets the disabled state.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743831)]
        bool IsDisabled
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610743831)]
            get;
        }
    }
}
