/*
 * Declares managed views of five COM interfaces (a scroll bar, a scroll container, a slider, a
 * sound and a spin control) so .NET code can call objects implemented natively. No member has a
 * body: each is marked InternalCall on a ComImport interface, so the runtime forwards the call to
 * the native object and marshals arguments as the attributes direct. Four of the interfaces extend
 * IUIX_ObjImpl and open with the same Obj property and three event hooks, and the scroll bar,
 * slider and spin also share a settable NotifyTarget. The container links the pieces: it hands out
 * its scroll bars through GetScrollBar, exposes command panes by side, and manages extra NClient
 * objects placed around its Client by side and index. Declaration order is part of the contract,
 * because early-bound calls reach each member by its slot position.
 */
namespace PDFXEdit {
    /// <summary>
    /// ComImport with this Guid turns a cast of a runtime-callable wrapper to this type into a
    /// QueryInterface for that Guid, and the cast throws InvalidCastException if the native object
    /// refuses it; no InterfaceType is given, so the interface is treated as dual and called
    /// through its slots in declared order.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.TypeLibType((short)4288)]
    [System.Runtime.InteropServices.Guid("4C5BB3E9-6AFE-4894-BA80-5B774BE40011")]
    public interface IUIX_ScrollBar : IUIX_ObjImpl {
        /// <summary>
        /// Obj, OnPreEvent, OnEvent and OnPostEvent open each of the four IUIX_ObjImpl-derived
        /// interfaces here, in the same order and with the same DispIds; COM interop lays out the
        /// slots from this declaration alone, not from the C# base interface, so removing or moving
        /// them would shift every later member onto the wrong native slot.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610743808)]
        IUIX_Obj Obj {
            // Interop reads marshaling attributes from the accessor itself, so the getter carries
            // the MarshalAs: the returned pointer is wrapped as an interface reference, and a null
            // pointer comes back as null.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610743808)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        /// <summary>
        /// Both arguments travel in only; a wrapper passes its underlying pointer, and a managed
        /// object gets a COM-callable wrapper built for the call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743809)]
        void OnPreEvent([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Obj pSender, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Event pEvent);
        /// <summary>
        /// The three hooks have identical signatures and differ only in DispId and slot, so
        /// swapping two declarations would compile cleanly but call the wrong hook.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743810)]
        void OnEvent([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Obj pSender, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Event pEvent);
        /// <summary>
        /// PreserveSig is absent here as on every member, so a failing HRESULT from the native call
        /// surfaces as an exception instead of a return code.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743811)]
        void OnPostEvent([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Obj pSender, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Event pEvent);
        /// <summary>
        /// The getter and setter share one DispId, as the two halves of one COM property do.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809344)]
        IUIX_Obj NotifyTarget {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809344)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            // The value goes in as an interface pointer; assigning null passes a null pointer.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809344)]
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        /// <summary>
        /// Without PreserveSig, the native out-retval becomes this return value, and a bool in a
        /// COM interface marshals by default as VARIANT_BOOL, whose true is -1.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809346)]
        bool CanScroll {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809346)]
            get;
        }
        /// <summary>
        /// There is no setter, so through this interface the orientation can only be read.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809347)]
        bool Horz {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809347)]
            get;
        }
        /// <summary>
        /// Passed by reference and marked In, so the native side receives a pointer to the caller's
        /// struct; UIX_ScrollBarInfo's managed layout must match the native one field for field or
        /// the values land in the wrong places.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809348)]
        void SetInfo([System.Runtime.InteropServices.In] ref UIX_ScrollBarInfo stInfo);
        /// <summary>
        /// Returned by value from the retval slot; because GetInfo and SetInfo exchange the same
        /// struct type, a value read here can be altered and handed back to SetInfo.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809349)]
        UIX_ScrollBarInfo GetInfo();
        /// <summary>
        /// All five outputs are filled by one native call and copied back after it returns; as out
        /// parameters they need no initial values, and the caller must supply a variable for each,
        /// coefficient included.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809350)]
        void GetPartsInfo(out tagRECT stScrollArea, out tagRECT stLineUp, out tagRECT stLineDown, out tagRECT stThumbBtn, out double nDispCoef);
        /// <summary>
        /// Read-only, with no way to start or end tracking through this interface.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809351)]
        bool IsThumbTracking {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809351)]
            get;
        }

    }
    /// <summary>
    /// Same attribute pattern as IUIX_ScrollBar with its own Guid, so the cast rule and the fixed
    /// slot order apply here too.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("91F594C1-7C1A-465D-BC9C-004E2FD7C6C4")]
    [System.Runtime.InteropServices.TypeLibType((short)4288)]
    public interface IUIX_ScrollContainer : IUIX_ObjImpl {
        [System.Runtime.InteropServices.DispId(1610743808)]
        IUIX_Obj Obj {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610743808)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743809)]
        void OnPreEvent([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Obj pSender, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Event pEvent);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743810)]
        void OnEvent([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Obj pSender, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Event pEvent);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743811)]
        void OnPostEvent([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Obj pSender, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Event pEvent);
        /// <summary>
        /// Client is the one object set directly, while the NClient methods below manage any number
        /// of others by side and index.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809344)]
        IUIX_Obj Client {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809344)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809344)]
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        /// <summary>
        /// Read-only; the interface has no way to clear it other than calling the native methods,
        /// such as Update below.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809346)]
        bool NeedUpdate {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809346)]
            get;
        }
        /// <summary>
        /// bSmooth = false is a C# optional parameter: the default is compiled into each call site,
        /// so callers that omit it pass false, and changing the default affects only recompiled
        /// callers.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809347)]
        void ScrollClient([System.Runtime.InteropServices.In] int nDX, [System.Runtime.InteropServices.In] int nDY, [System.Runtime.InteropServices.In] bool bSmooth = false);
        /// <summary>
        /// Both values go in by reference as pointers to caller-owned structs; the position is a
        /// tagPOINT and the overall extent a tagSIZE.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809348)]
        void SetScrollInfo([System.Runtime.InteropServices.In] ref tagPOINT stViewPos, [System.Runtime.InteropServices.In] ref tagSIZE nAllSize);
        /// <summary>
        /// Mirrors SetScrollInfo with out parameters; the Optional attribute only marks the second
        /// value optional in metadata, and both are copied back after the call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809349)]
        void GetScrollInfo(out tagPOINT stViewPos, [System.Runtime.InteropServices.Optional] out tagSIZE nAllSize);
        /// <summary>
        /// An NClient is placed by an int side and the index to insert before, with its size passed
        /// by reference; omitted trailing arguments compile to bNewLine false and bUpdate true, so
        /// InsertNClient(p, side, i, ref size) is the same call as InsertNClient(p, side, i, ref
        /// size, false, true).
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809350)]
        void InsertNClient([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Obj pNClient, [System.Runtime.InteropServices.In] int nSide, [System.Runtime.InteropServices.In] int nInsertBefore, [System.Runtime.InteropServices.In] ref tagSIZE nSize, [System.Runtime.InteropServices.In] bool bNewLine = false, [System.Runtime.InteropServices.In] bool bUpdate = true);
        /// <summary>
        /// Removal goes by object rather than by side and index, so a caller holding only the
        /// object needs no FindNClient lookup first.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809351)]
        void RemoveNClient([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Obj pNClient, [System.Runtime.InteropServices.In] bool bUpdate = true);
        /// <summary>
        /// Called with no argument it passes bForce false; the mutating NClient calls each take
        /// their own bUpdate flag alongside this method.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809352)]
        void Update([System.Runtime.InteropServices.In] bool bForce = false);
        /// <summary>
        /// Reverse lookup from object to position: its two outputs have the same shape as the side
        /// and index inputs of GetNClient, SetNClientParams and GetNClientParams.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809353)]
        void FindNClient([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Obj pNClient, out int nSide, out int nIndex);
        /// <summary>
        /// The count comes back through an out parameter rather than the return value, unlike
        /// GetNClient just below.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809354)]
        void GetNClientsCount([System.Runtime.InteropServices.In] int nSide, out int nCount);
        /// <summary>
        /// The side and index pick one NClient; its interface pointer is wrapped on return, and a
        /// null pointer yields null.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809355)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IUIX_Obj GetNClient([System.Runtime.InteropServices.In] int nSide, [System.Runtime.InteropServices.In] int nIndex);
        /// <summary>
        /// Addresses the entry by side and index, whereas ResizeNClient addresses it by object; the
        /// size again goes in by reference with the same bNewLine and bUpdate defaults as
        /// InsertNClient.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809356)]
        void SetNClientParams([System.Runtime.InteropServices.In] int nSide, [System.Runtime.InteropServices.In] int nIndex, [System.Runtime.InteropServices.In] ref tagSIZE nSize, [System.Runtime.InteropServices.In] bool bNewLine = false, [System.Runtime.InteropServices.In] bool bUpdate = true);
        /// <summary>
        /// Returns exactly the size and new-line flag that SetNClientParams accepts, so reading,
        /// editing and writing back one entry uses matching arguments.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809357)]
        void GetNClientParams([System.Runtime.InteropServices.In] int nSide, [System.Runtime.InteropServices.In] int nIndex, out tagSIZE nSize, out bool bNewLine);
        /// <summary>
        /// Top, Bottom, Left and Right are four fixed read-only properties, each with its own
        /// DispId and slot, beside the side-keyed indexer below.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809358)]
        IUIX_CmdPane CmdPaneTop {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809358)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        /// <summary>
        /// Read-only like the other three pane properties; each returned pointer is wrapped as an
        /// IUIX_CmdPane.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809359)]
        IUIX_CmdPane CmdPaneBottom {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809359)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        /// <summary>
        /// Read-only; a null pointer from the native side comes back as null.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809360)]
        IUIX_CmdPane CmdPaneLeft {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809360)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        /// <summary>
        /// The last of the four named panes; the indexer that follows reaches the same kind of
        /// object by side.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809361)]
        IUIX_CmdPane CmdPaneRight {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809361)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        /// <summary>
        /// IndexerName makes C# see this as this[side] while reflection and other languages see a
        /// property named CmdPane; its key is the UIX_CmdPaneSides enum, whereas the NClient
        /// methods take sides as plain ints.
        /// </summary>
        [System.Runtime.CompilerServices.IndexerName("CmdPane")]
        [System.Runtime.InteropServices.DispId(1610809362)]
        IUIX_CmdPane this[[System.Runtime.InteropServices.In] UIX_CmdPaneSides nSide] {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809362)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        /// <summary>
        /// SpecialName marks this as the getter of a property that takes a parameter, which C#
        /// cannot declare by name, so C# callers invoke get_CmdBar(id) as an ordinary method.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1610809363)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IUIX_CmdBar get_CmdBar([System.Runtime.InteropServices.In] int nBarID);
        /// <summary>
        /// Calling GetScrollBar() with no argument passes false; the returned IUIX_ScrollBar
        /// reports its own orientation through Horz.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809364)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IUIX_ScrollBar GetScrollBar([System.Runtime.InteropServices.In] bool bHorz = false);
        /// <summary>
        /// Resizes by object reference; the new size goes in by reference, and bUpdate defaults to
        /// true when omitted.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809365)]
        void ResizeNClient([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Obj pNClient, [System.Runtime.InteropServices.In] ref tagSIZE pSize, [System.Runtime.InteropServices.In] bool bUpdate = true);
        /// <summary>
        /// Both results come back through out parameters from a single call, a vertical width and a
        /// horizontal height.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809366)]
        void GetActualScrollBars(out int nVertWidth, out int nHorzHeight);
        /// <summary>
        /// bShow selects showing or hiding; the result can be read back with IsHiddenNClient just
        /// below.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809367)]
        void ShowNClient([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Obj pNClient, [System.Runtime.InteropServices.In] bool bShow, [System.Runtime.InteropServices.In] bool bUpdate = true);
        /// <summary>
        /// Returns a VARIANT_BOOL converted to bool; the NClient is named by object, as in
        /// ShowNClient.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809368)]
        bool IsHiddenNClient([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Obj pNClient);
    }
    /// <summary>
    /// Same attribute pattern again with its own Guid; this interface adds a double position with
    /// bounds and a list of ticks.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("B0F82C35-358D-436A-94E3-2CB028BDC438")]
    [System.Runtime.InteropServices.TypeLibType((short)4288)]
    public interface IUIX_Slider : IUIX_ObjImpl {
        [System.Runtime.InteropServices.DispId(1610743808)]
        IUIX_Obj Obj {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610743808)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743809)]
        void OnPreEvent([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Obj pSender, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Event pEvent);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743810)]
        void OnEvent([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Obj pSender, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Event pEvent);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743811)]
        void OnPostEvent([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Obj pSender, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Event pEvent);
        /// <summary>
        /// Shares the NotifyTarget DispId and shape with IUIX_ScrollBar and IUIX_Spin, so code can
        /// set the target the same way on all three.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809344)]
        IUIX_Obj NotifyTarget {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809344)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809344)]
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        /// <summary>
        /// The getter and setter share one DispId; the position is a double, matching the double
        /// bounds of SetMinMax.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809346)]
        double Pos {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809346)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809346)]
            [param: System.Runtime.InteropServices.In]
            set;
        }
        /// <summary>
        /// Both bounds go in one call; the native method is the only place any ordering of the two
        /// could be checked.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809348)]
        void SetMinMax([System.Runtime.InteropServices.In] double nMin, [System.Runtime.InteropServices.In] double nMax);
        /// <summary>
        /// Returns both bounds through out parameters from one call, the same pair SetMinMax takes.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809349)]
        void GetMinMax(out double nMin, out double nMax);
        /// <summary>
        /// There is no setter, so within this interface the tick list is changed only through
        /// AddTick, RemoveTick, RemoveAllTicks and FillTicks.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809350)]
        int TicksCount {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809350)]
            get;
        }
        /// <summary>
        /// The tip is marshaled as a BSTR: the runtime allocates a copy for the call and frees it
        /// afterwards, and a null string is passed as a null BSTR.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809351)]
        void AddTick([System.Runtime.InteropServices.In] double nTickPos, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sTickTip);
        /// <summary>
        /// Ticks are addressed by int index here and in GetTickPos and GetTickTip, the same index
        /// space those methods read from.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809352)]
        void RemoveTick([System.Runtime.InteropServices.In] int nIndex);
        /// <summary>
        /// Returns the position of one tick as a double, taken from the retval slot.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809353)]
        double GetTickPos([System.Runtime.InteropServices.In] int nIndex);
        /// <summary>
        /// The returned BSTR is converted to a managed string and the native copy is freed by the
        /// marshaler, so callers own no native memory.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809354)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string GetTickTip([System.Runtime.InteropServices.In] int nIndex);
        /// <summary>
        /// Takes no arguments and returns nothing beyond the HRESULT, which becomes an exception on
        /// failure.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809355)]
        void RemoveAllTicks();
        /// <summary>
        /// Takes only a count, unlike AddTick, which supplies a position and a tip for each tick.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809356)]
        void FillTicks([System.Runtime.InteropServices.In] int nTicksCount);
    }
    /// <summary>
    /// Unlike the other four, this interface neither extends IUIX_ObjImpl nor carries DispIds, and
    /// it sets InterfaceType explicitly, so its single method is reached only through its slot.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.InterfaceType((short)1)]
    [System.Runtime.InteropServices.Guid("A82ECA8E-A43C-42ED-948A-D51781B3348A")]
    [System.Runtime.InteropServices.TypeLibType((short)128)]
    public interface IUIX_Sound {
        /// <summary>
        /// Omitting the argument compiles a 0 into the call site; the flag values themselves are
        /// defined on the native side.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Play([System.Runtime.InteropServices.In] int nFlags = 0);
    }
    /// <summary>
    /// Same attribute pattern as the other IUIX_ObjImpl-derived interfaces with its own Guid; it
    /// adds only NotifyTarget and a read-only Horz.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.TypeLibType((short)4288)]
    [System.Runtime.InteropServices.Guid("FECBB317-0A10-475D-886A-1345F764D242")]
    public interface IUIX_Spin : IUIX_ObjImpl {
        [System.Runtime.InteropServices.DispId(1610743808)]
        IUIX_Obj Obj {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610743808)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743809)]
        void OnPreEvent([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Obj pSender, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Event pEvent);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743810)]
        void OnEvent([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Obj pSender, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Event pEvent);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743811)]
        void OnPostEvent([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Obj pSender, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Event pEvent);
        /// <summary>
        /// Same shape and DispId as NotifyTarget on IUIX_ScrollBar and IUIX_Slider, settable to
        /// null as an interface pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809344)]
        IUIX_Obj NotifyTarget {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809344)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809344)]
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        /// <summary>
        /// Read-only, like IUIX_ScrollBar.Horz, but under a different DispId, so late-bound callers
        /// cannot reuse one identifier for both.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809346)]
        bool Horz {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1610809346)]
            get;
        }

    }
}
