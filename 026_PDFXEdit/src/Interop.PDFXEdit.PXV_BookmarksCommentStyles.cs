/*
 * Declares, for .NET COM interop, the interfaces through which managed code reaches native
 * objects. They cover an indexed, enumerable bookmark list, a bookmark selection whose Items
 * property hands back such a list, a bookmarks view that can show a given bookmark or start
 * renaming it, and types for comment-style change events and comment-style enumeration. None of
 * the members has a body, so the runtime forwards every call to the underlying COM object. Data
 * flows from the selection to its list and on to individual IPXC_Bookmark objects, which the view
 * methods accept back. The GUIDs, DispIds, declaration order and marshaling attributes together
 * form the binary contract with the native side, so each must stay exactly as written.
 */
namespace PDFXEdit {
    
    
    /// <summary>
    /// Ordered, index-addressed collection of IPXC_Bookmark objects. Casting a COM object to this
    /// interface makes the runtime query it for the GUID below, so that GUID must not be edited.
    /// Indexes and counts are uint throughout, while Find alone returns a signed int.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("800CE6D3-E641-43D6-AB1B-D011D75D476C")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4288)))]
    public interface IPXV_BookmList : System.Collections.IEnumerable {
        
        /// <summary>
        /// DispId -4 is the standard COM ID for a collection's enumerator. The custom marshaler
        /// turns the returned native enumerator into a System.Collections.IEnumerator, which is
        /// what lets foreach walk the list. The marshaler name is one assembly-qualified string
        /// split over two lines, and it must resolve exactly. The new modifier hides the inherited
        /// IEnumerable.GetEnumerator with this marshaled one.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(1)))]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler" +
            ", CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// DispId 0 makes this indexer the default member, so late-bound callers reach it without
        /// naming it. The index is uint, so a negative int from Find must be checked before it is
        /// cast: in the default unchecked context, (uint)(-1) becomes 4294967295.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        IPXC_Bookmark this[[System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nIndex] {
            // The bookmark comes back as a COM interface pointer and is wrapped by the runtime for
            // managed use.
            [System.Runtime.InteropServices.DispIdAttribute(0)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(512)))]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Count is uint, so a loop written as i &lt;= Count - 1 goes wrong on an empty list: Count
        /// - 1 wraps to 4294967295 instead of -1. Compare with i &lt; Count instead.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743810)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
        uint Count {
            // ComAliasName only records the type-library name of the integer type; the value still
            // marshals as a plain uint.
            [System.Runtime.InteropServices.DispIdAttribute(1610743810)]
            [return: System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Read-write flag whose getter and setter share one DispId. The next member's DispId skips
        /// a value, and that gap must be kept rather than closed, because late-bound calls resolve
        /// members by these numbers.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743811)]
        bool Normalized {
            [System.Runtime.InteropServices.DispIdAttribute(1610743811)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            // Declared after the getter, so the two accessors keep their slot order in the
            // interface layout.
            [System.Runtime.InteropServices.DispIdAttribute(1610743811)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Clear takes nothing and returns nothing. A failing result from the native object
        /// surfaces as a managed exception thrown from this call, as it does for every member here.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743813)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Clear();
        
        /// <summary>
        /// nCount defaults to 1, so Remove(i) passes nIndex i and nCount 1. C# compiles default
        /// values into each call site, so changing a default here reaches callers only once they
        /// are recompiled.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743814)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Remove([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nIndex, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nCount = 1u);
        
        /// <summary>
        /// Takes the bookmark object itself rather than a position, passed as a COM interface
        /// pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743815)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Remove2([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IPXC_Bookmark pItem);
        
        /// <summary>
        /// When nIndex is omitted, C# passes 4294967295, which is uint.MaxValue, the largest value
        /// a ULONG_T index can hold.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743816)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Insert([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IPXC_Bookmark pItem, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nIndex = 4294967295u);
        
        /// <summary>
        /// Returns a signed int although every index parameter on this interface is uint, so test
        /// the sign of the result before reusing it as an index.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743817)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int Find([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IPXC_Bookmark pItem);
        
        /// <summary>
        /// Reads from a second list. nStartSrcIndex defaults to 0, while nSrcItemsCount and
        /// nDstIndex both default to uint.MaxValue. For example, InsertFrom(src) passes 0,
        /// 4294967295 and 4294967295, and InsertFrom(src, 2, 3) passes 2, 3 and 4294967295.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743818)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void InsertFrom([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IPXV_BookmList pSrc, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nStartSrcIndex = 0u, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nSrcItemsCount = 4294967295u, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nDstIndex = 4294967295u);
        
        /// <summary>
        /// Unlike InsertFrom, takes only the source list, with no range and no destination index.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743819)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void CopyFrom([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IPXV_BookmList pSrc);
    }
    
    /// <summary>
    /// Selection object that exposes its bookmarks through Items. The members above Items form one
    /// consecutive DispId run and must keep their declaration order, since the runtime maps
    /// interface methods to vtable slots in that order; Items opens a new run.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("7F6F8356-1AB8-40AD-81E4-E1E3E71B4BCD")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4288)))]
    public interface IPXV_BookmSelection : IPXV_DocSelection {
        
        /// <summary>
        /// ID, ClusterID and Flags are read-only. No setter is declared, so managed code cannot
        /// assign them through this interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
        int ID {
            [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743809)]
        int ClusterID {
            [System.Runtime.InteropServices.DispIdAttribute(1610743809)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743810)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
        uint Flags {
            [System.Runtime.InteropServices.DispIdAttribute(1610743810)]
            [return: System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// IsEmpty and IsVisible are read through the COM object on each access. Reading them
        /// inside a loop makes one cross-boundary call per read, so keep the value in a local when
        /// it is reused.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743811)]
        bool IsEmpty {
            [System.Runtime.InteropServices.DispIdAttribute(1610743811)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743812)]
        bool IsVisible {
            [System.Runtime.InteropServices.DispIdAttribute(1610743812)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// This Clear acts on the selection object, apart from the Clear on the IPXV_BookmList that
        /// Items returns.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743813)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Clear();
        
        /// <summary>
        /// CanCopy, CanPaste, CanCut and CanDelete are read-only booleans, paired by name with
        /// Copy, Paste, Cut and Delete further down.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743814)]
        bool CanCopy {
            [System.Runtime.InteropServices.DispIdAttribute(1610743814)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743815)]
        bool CanPaste {
            [System.Runtime.InteropServices.DispIdAttribute(1610743815)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743816)]
        bool CanCut {
            [System.Runtime.InteropServices.DispIdAttribute(1610743816)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743817)]
        bool CanDelete {
            [System.Runtime.InteropServices.DispIdAttribute(1610743817)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Copy, Paste, Cut and Delete take no arguments and return nothing. Their outcome shows
        /// only through later property reads, or through an exception raised by a failing call.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743818)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Copy();
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743819)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Paste();
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743820)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Cut();
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743821)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Delete();
        
        /// <summary>
        /// bAnimated defaults to false, so Show(true) passes true and false. With no MarshalAs
        /// given, these bools use the COM interface default of VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743822)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Show([System.Runtime.InteropServices.In()] bool bShow, [System.Runtime.InteropServices.In()] bool bAnimated = false);
        
        /// <summary>
        /// EnsureVisible() passes false for bAllowSmoothScroll.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743823)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void EnsureVisible([System.Runtime.InteropServices.In()] bool bAllowSmoothScroll = false);
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743824)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Highlight();
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743825)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void StopHighlighting();
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743826)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Redraw();
        
        /// <summary>
        /// OnActivate, OnDeactivate, OnAdd and OnRemove are declared as plain methods, so managed
        /// code calls them like any other member on the selection.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743827)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnActivate();
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743828)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnDeactivate();
        
        /// <summary>
        /// pNewOwner lacks the In attribute that most parameters here carry. An interface pointer
        /// passed by value marshals in the inward direction either way.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743829)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnAdd([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IPXV_Document pNewOwner);
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743830)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnRemove([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IPXV_Document pOldOwner);
        
        /// <summary>
        /// Returns the selected bookmarks as an IPXV_BookmList; its indexer, Count and enumerator
        /// then lead to the individual IPXC_Bookmark objects.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809344)]
        IPXV_BookmList Items {
            [System.Runtime.InteropServices.DispIdAttribute(1610809344)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
    }
    
    /// <summary>
    /// Bookmarks view pane that links to a document view through DocView and offers show and rename
    /// operations for a single IPXC_Bookmark. Its DispIds fall into three runs: Obj through
    /// OnPostEvent, ID through Panes, and DocView through StartRenameBookmark. Every member must
    /// keep its place, because vtable slots follow declaration order.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("98D7F239-5146-4B3D-884D-9008721C75B7")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4288)))]
    public interface IPXV_BookmarksView : IPXV_View {
        
        /// <summary>
        /// Returns an object of the same IUIX_Obj type that the three event methods below take as
        /// pSender.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
        IUIX_Obj Obj {
            [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// OnPreEvent, OnEvent and OnPostEvent share one signature. Each takes the sender as an
        /// IUIX_Obj and the event as an IUIX_Event, both passed in as COM interface pointers.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743809)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnPreEvent([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Obj pSender, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Event pEvent);
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743810)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnEvent([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Obj pSender, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Event pEvent);
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743811)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnPostEvent([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Obj pSender, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUIX_Event pEvent);
        
        /// <summary>
        /// ID, Parent, Focus and Panes are read-only. Parent and Focus return IPXV_View, the base
        /// this interface extends. Casting their result to IPXV_BookmarksView works only if the
        /// native object answers the query for that GUID; otherwise the cast throws
        /// InvalidCastException.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809344)]
        int ID {
            [System.Runtime.InteropServices.DispIdAttribute(1610809344)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610809345)]
        IPXV_View Parent {
            [System.Runtime.InteropServices.DispIdAttribute(1610809345)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610809346)]
        IPXV_View Focus {
            [System.Runtime.InteropServices.DispIdAttribute(1610809346)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610809347)]
        IPXV_ViewPanesCollection Panes {
            [System.Runtime.InteropServices.DispIdAttribute(1610809347)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// DocView opens the third DispId run, with ShowBookmark and StartRenameBookmark after it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610874880)]
        IPXV_DocumentView DocView {
            [System.Runtime.InteropServices.DispIdAttribute(1610874880)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Both flags default to false. ShowBookmark(b) passes false and false, and ShowBookmark(b,
        /// true) sets only bAllowPartialVisible. Use the named argument bAllowSmoothScroll: true to
        /// set the second flag alone.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610874881)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ShowBookmark([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IPXC_Bookmark pBookm, [System.Runtime.InteropServices.In()] bool bAllowPartialVisible = false, [System.Runtime.InteropServices.In()] bool bAllowSmoothScroll = false);
        
        /// <summary>
        /// Takes only the bookmark and returns nothing; no new name text is passed.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610874882)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void StartRenameBookmark([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IPXC_Bookmark pBookm);
    }
    
    /// <summary>
    /// Icon provider that OnCommentStyle receives as pGetIcon. Unlike the interfaces above, it
    /// declares no DispIds, so every call goes through its vtable, and GetCommentStyleIcon is its
    /// only declared method.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(128)))]
    [System.Runtime.InteropServices.GuidAttribute("F1DD13A5-171A-4E72-BA67-E8CC3C5654A4")]
    [System.Runtime.InteropServices.InterfaceTypeAttribute((System.Int16)1)]
    public interface IPXV_CommentStyleGetIcon {
        
        /// <summary>
        /// nIconSizes is passed in as a plain int, and the icon comes back as an IUIX_Icon
        /// interface pointer.
        /// </summary>
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        IUIX_Icon GetCommentStyleIcon([System.Runtime.InteropServices.In()] int nIconSizes);
    }

    /// <summary>
    /// Comment-style change event that extends IEvent. It carries a writable Handled flag, a
    /// writable Result, the read-only values Param1, Param2 and ExData, and three members in a
    /// second DispId run: ToolID, ChangesFlags and ChangedStyleID.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4288)))]
    [System.Runtime.InteropServices.GuidAttribute("9642931B-D1F7-4C17-85B1-A34129EE6F7F")]
    public interface IPXV_CommentStylesChangedEvent : IEvent {
        
        /// <summary>
        /// ID is read-only. The numbering then skips one value between Handled and Param1, and that
        /// gap must be kept.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
        int ID {
            [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// One of two members here that can be written back, through the setter declared after the
        /// getter; Result is the other.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743809)]
        bool Handled {
            [System.Runtime.InteropServices.DispIdAttribute(1610743809)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1610743809)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Param1 and Param2 are read-only uint values under the PARAM_T alias. The alias changes
        /// no marshaling, so each reads as a 32-bit unsigned integer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743811)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.PARAM_T")]
        uint Param1 {
            [System.Runtime.InteropServices.DispIdAttribute(1610743811)]
            [return: System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.PARAM_T")]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743812)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.PARAM_T")]
        uint Param2 {
            [System.Runtime.InteropServices.DispIdAttribute(1610743812)]
            [return: System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.PARAM_T")]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Read-only; returns an ICab interface pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743813)]
        ICab ExData {
            [System.Runtime.InteropServices.DispIdAttribute(1610743813)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Read-write, with getter and setter sharing one DispId. The alias attribute is repeated
        /// on the setter's parameter so that both directions record the same typedef name.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743814)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.PARAM_T")]
        uint Result {
            [System.Runtime.InteropServices.DispIdAttribute(1610743814)]
            [return: System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.PARAM_T")]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1610743814)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.PARAM_T")]
            set;
        }
        
        /// <summary>
        /// ToolID, ChangesFlags and ChangedStyleID are read-only ints that start a new DispId run.
        /// They must stay after Result so that no earlier vtable slot shifts.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809344)]
        int ToolID {
            [System.Runtime.InteropServices.DispIdAttribute(1610809344)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610809345)]
        int ChangesFlags {
            [System.Runtime.InteropServices.DispIdAttribute(1610809345)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1610809346)]
        int ChangedStyleID {
            [System.Runtime.InteropServices.DispIdAttribute(1610809346)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
    }
    
    /// <summary>
    /// Callback interface with a single method that receives one comment style per call. No DispIds
    /// are declared, so OnCommentStyle is reached through its vtable slot.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("BB118C7A-60AF-4BD5-9EED-ED8A2D312AD5")]
    [System.Runtime.InteropServices.InterfaceTypeAttribute((System.Int16)1)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(128)))]
    public interface IPXV_CommentStylesEnumCallback {
        
        /// <summary>
        /// sID and sName are marshaled as LPWStr but sDesc as BStr, so the three strings arrive in
        /// different native forms, and each MarshalAs must match the native side. pStyleParams
        /// comes in as a CoAUX_Cab interface, and pGetIcon is the IPXV_CommentStyleGetIcon whose
        /// GetCommentStyleIcon fetches an icon for this style.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnCommentStyle([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nIndex, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sID, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sName, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sDesc, [System.Runtime.InteropServices.In()] int nFlags, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CoAUX_Cab pStyleParams, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IPXV_CommentStyleGetIcon pGetIcon);
    }
}
