/*
 * Declares managed views of native COM interfaces so .NET code can drive comment-tool styles, the
 * comments view and hierarchical content-item selections of a native editor component. Each
 * interface is bound to its native counterpart by its Guid, and each member forwards to the native
 * object through the runtime's COM call machinery, so none of these types holds state of its own.
 * Tool IDs read from the styles manager feed every other styles call, while content-item entries
 * nest inside one another and are reached per page through the selection interface. Calls dispatch
 * by slot, so member order in every declaration must match the native layout.
 */
namespace PDFXEdit
{
    using System.Collections;
    using System.Collections.Generic;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// IUnknown-based with no IDispatch, so this interface is reached only through vtable calls and
    /// late-bound scripting cannot use it; inserting, removing or reordering members shifts every
    /// later slot and sends calls to the wrong native method.
    /// </summary>
    [ComImport, Guid("D1921AE6-B919-4E2D-B019-96426759E268"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeLibType(TypeLibTypeFlags.FNonExtensible)]
    public interface IPXV_CommentStylesManager
    {
        /// <summary>
        /// ComAliasName only records the native ULONG_T type name; the value still crosses as a
        /// 32-bit unsigned integer.
        /// </summary>
        [DispId(1610678272)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint ToolsCount { [MethodImpl(MethodImplOptions.InternalCall)][return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        /// <summary>
        /// IndexerName makes the indexer visible to other .NET languages as ToolID; it maps a uint
        /// position to the int tool ID that every other member here takes as nToolID. The usual
        /// walk is to count with ToolsCount, read IDs through this indexer, then make the per-tool
        /// calls.
        /// </summary>
        [DispId(1610678273), IndexerName("ToolID")]
        int this[[ComAliasName("PDFXEdit.ULONG_T"), In] uint nIndex] { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// No member uses PreserveSig, so a failing HRESULT from the native side surfaces as an
        /// exception, and the native out-value becomes the managed return value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]
        CoAUX_Cab GetCurrentStyle([In] int nToolID);
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        [MethodImpl(MethodImplOptions.InternalCall)]
        uint GetCustomStylesCount([In] int nToolID);
        /// <summary>
        /// Enumeration runs through a callback object that the caller implements and passes in,
        /// rather than through a returned collection.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void EnumCustomStyles([In] int nToolID, [MarshalAs(UnmanagedType.Interface), In] IPXV_CommentStylesEnumCallback pEnum);
        /// <summary>
        /// Style selection comes in two shapes: the string-ID pair GetSelectedStyle/SelectStyle and
        /// the int-ID pair GetSelectedStyle2/SelectStyle2. String IDs cross as BSTRs, so the
        /// marshaler allocates and frees the native copies around each call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.BStr)]
        string GetSelectedStyle([In] int nToolID);
        [MethodImpl(MethodImplOptions.InternalCall)]
        int GetSelectedStyle2([In] int nToolID);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SelectStyle([In] int nToolID, [MarshalAs(UnmanagedType.BStr), In] string sNewStyleID);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SelectStyle2([In] int nToolID, [In] int nNewStyleID);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnChangedCurrentStyle([In] int nToolID);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnChangedCustomStyle([In] int nToolID, [MarshalAs(UnmanagedType.BStr), In] string sStyleID);
        /// <summary>
        /// Unlike the neighbouring icon getters, this one hands the icon back through a ref
        /// parameter, so the caller's variable goes in and may be replaced on return. The two int
        /// parameters lack [In], but by-value arguments travel one way regardless.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetDefaultStyleIcon(int nToolID, int nIconSizes, [MarshalAs(UnmanagedType.Interface)] ref IUIX_Icon pIcon);
        [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]
        IUIX_Icon GetCurrentStyleIcon([In] int nToolID, [In] int nIconSizes);
        [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]
        IUIX_Icon GetCustomStyleIcon([In] int nToolID, [MarshalAs(UnmanagedType.BStr), In] string sStyleID, [In] int nIconSizes);
        [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.BStr)]
        string GetCustomStyleName([In] int nToolID, [MarshalAs(UnmanagedType.BStr), In] string sStyleID);
        [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.BStr)]
        string GetCustomStyleDesc([In] int nToolID, [MarshalAs(UnmanagedType.BStr), In] string sStyleID);
        [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]
        CoAUX_Cab GetCustomStyle([In] int nToolID, [MarshalAs(UnmanagedType.BStr), In] string sStyleID);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DeleteCustomStyle([In] int nToolID, [MarshalAs(UnmanagedType.BStr), In] string sStyleID);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DeleteAllCustomStyles([In] int nToolID);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ResetCurrentStyle([In] int nToolID);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ResetCustomStyle([In] int nToolID, [MarshalAs(UnmanagedType.BStr), In] string sStyleID);
        /// <summary>
        /// The new name comes back through the ref BSTR rather than a return value; the caller's
        /// string goes in and the native result replaces it in the same variable.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetNewCustomStyleUniqueName(int nToolID, [MarshalAs(UnmanagedType.BStr)] string sSrcStyleID, [MarshalAs(UnmanagedType.BStr)] ref string sNewUniqName);
        /// <summary>
        /// Returns a string style ID, which is the key that the rename, description, icon, delete
        /// and reset members expect as sStyleID.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.BStr)]
        string AddNewCustomStyle([In] int nToolID, [MarshalAs(UnmanagedType.BStr), In] string sName, [MarshalAs(UnmanagedType.BStr), In] string sDesc);
        [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.BStr)]
        string CloneStyle([In] int nToolID, [MarshalAs(UnmanagedType.BStr), In] string sSrcStyleID);
        /// <summary>
        /// Extends CloneStyle by taking the clone's name and description up front; both return the
        /// new style's string ID.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.BStr)]
        string CloneStyle2([In] int nToolID, [MarshalAs(UnmanagedType.BStr), In] string sSrcStyleID, [MarshalAs(UnmanagedType.BStr), In] string sNewCloneName, [MarshalAs(UnmanagedType.BStr), In] string sNewCloneDesc);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CustomStyleRename([In] int nToolID, [MarshalAs(UnmanagedType.BStr), In] string sStyleID, [MarshalAs(UnmanagedType.BStr), In] string sNewName);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CustomStyleSetDesc([In] int nToolID, [MarshalAs(UnmanagedType.BStr), In] string sStyleID, [MarshalAs(UnmanagedType.BStr), In] string sNewDesc);
        /// <summary>
        /// Declared as a pair with UnlockAllEvents. Nothing in these declarations counts or
        /// enforces the balance, so keeping it rests with callers and the native object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void LockAllEvents();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void UnlockAllEvents();
        /// <summary>
        /// nFlags is a raw int passed through unchanged; this layer gives its bits no meaning.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void FireStylesChangedEvent([In] int nToolID, [In] int nFlags);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RevokeAllCachedIcons([In] int nToolID);
    }

    /// <summary>
    /// A dual interface, callable by vtable or through IDispatch with the DispIds given. .NET
    /// interop does not inherit base-interface slots, so the inherited members are redeclared here
    /// ahead of DocView, in native order.
    /// </summary>
    [ComImport, Guid("2A36038D-FA98-43A7-8DF0-5A9916167753"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface IPXV_CommentsView : IPXV_View
    {
        /// <summary>
        /// DispIds fall into three separate blocks: Obj through OnPostEvent, then ID through Panes,
        /// then DocView. Each value must equal what the native type library publishes, or IDispatch
        /// calls miss their target.
        /// </summary>
        [DispId(1610743808)]
        IUIX_Obj Obj { [MethodImpl(MethodImplOptions.InternalCall), DispId(1610743808)][return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// The three event hooks run in pre, main and post order; each receives the sending UI
        /// object and the event object.
        /// </summary>
        [DispId(1610743809)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnPreEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        [DispId(1610743810)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        [DispId(1610743811)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnPostEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        [DispId(1610809344)]
        int ID { [DispId(1610809344), MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(1610809345)]
        IPXV_View Parent { [return: MarshalAs(UnmanagedType.Interface)][DispId(1610809345), MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(1610809346)]
        IPXV_View Focus { [return: MarshalAs(UnmanagedType.Interface)][DispId(1610809346), MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(1610809347)]
        IPXV_ViewPanesCollection Panes { [return: MarshalAs(UnmanagedType.Interface)][DispId(1610809347), MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// DocView, alone in its own DispId block, links the comments view to its document view.
        /// </summary>
        [DispId(1610874880)]
        IPXV_DocumentView DocView { [return: MarshalAs(UnmanagedType.Interface)][DispId(1610874880), MethodImpl(MethodImplOptions.InternalCall)] get; }
    }

    /// <summary>
    /// Each entry holds child entries of the same type, so content items form a tree walked one
    /// level at a time. Children are addressed by position through the indexer and Remove, and by
    /// uint ID through GetIndex and Insert.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FNonExtensible), Guid("4B8B7763-B570-4725-BC4B-7537A752C57D"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IPXV_ContentItemEntry
    {
        /// <summary>
        /// TypeLibFunc(1) marks the member restricted in the type library. The custom marshaler
        /// turns the native enumerator into a managed IEnumerator, so foreach can use this method
        /// directly even though the interface is not declared IEnumerable.
        /// </summary>
        [TypeLibFunc(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();
        /// <summary>
        /// Takes a position, not an ID; use GetIndex to turn an ID into a position first.
        /// </summary>
        [DispId(0)]
        IPXV_ContentItemEntry this[[In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex] { [TypeLibFunc((short)(0x200))] [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(1610678274), ComAliasName("PDFXEdit.ULONG_T")]
        uint Count { [return: ComAliasName("PDFXEdit.ULONG_T")] [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(1610678275), ComAliasName("PDFXEdit.ULONG_T")]
        uint ID { [return: ComAliasName("PDFXEdit.ULONG_T")] [MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// Omitting nCount passes 1. For example, Remove(4) sends (4, 1), while Remove(4, 3) asks
        /// for three entries starting at position 4.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Remove([ComAliasName("PDFXEdit.ULONG_T"), In] uint nIndex, [ComAliasName("PDFXEdit.ULONG_T"), In, Optional, DefaultParameterValue(1u)]uint nCount);
        /// <summary>
        /// Returns a signed int although positions elsewhere are uint, so convert with care before
        /// passing the result back to the indexer or Remove.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        int GetIndex([ComAliasName("PDFXEdit.ULONG_T"), In] uint nID);
        /// <summary>
        /// Takes an ID rather than a position and returns the entry object for it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]
        IPXV_ContentItemEntry Insert([ComAliasName("PDFXEdit.ULONG_T"), In] uint nID);
    }

    /// <summary>
    /// The members through OnRemove occupy the first DispId block and come before the collection
    /// members, matching the inherited-then-own layout the native side expects.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), Guid("D649A087-D8E2-4D6A-917A-625726293308")]
    public interface IPXV_ContentItemsSelection : IPXV_DocSelection, IEnumerable
    {
        [DispId(1610743808)]
        int ID { [DispId(1610743808), MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(1610743809)]
        int ClusterID { [DispId(1610743809), MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(1610743810), ComAliasName("PDFXEdit.ULONG_T")]
        uint Flags { [DispId(1610743810)] [return: ComAliasName("PDFXEdit.ULONG_T")] [MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// In COM interfaces, bool properties and parameters marshal by default as the 2-byte
        /// VARIANT_BOOL.
        /// </summary>
        [DispId(1610743811)]
        bool IsEmpty { [DispId(1610743811), MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(1610743812)]
        bool IsVisible { [DispId(1610743812), MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(1610743813)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Clear();
        [DispId(1610743814)]
        bool CanCopy { [DispId(1610743814), MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(1610743815)]
        bool CanPaste { [DispId(1610743815), MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(1610743816)]
        bool CanCut { [DispId(1610743816), MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(1610743817)]
        bool CanDelete { [DispId(1610743817), MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(1610743818)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Copy();
        [DispId(1610743819)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Paste();
        [DispId(1610743820)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Cut();
        [DispId(1610743821)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Delete();
        /// <summary>
        /// bAnimated defaults to false, so Show(true) sends the same call as Show(true, false).
        /// </summary>
        [DispId(1610743822)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Show([In] bool bShow, [Optional, DefaultParameterValue(false), In] bool bAnimated);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743823)]
        void EnsureVisible([In, Optional, DefaultParameterValue(false)] bool bAllowSmoothScroll);
        [DispId(1610743824)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Highlight();
        [DispId(1610743825)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void StopHighlighting();
        [DispId(1610743826)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Redraw();
        [DispId(1610743827)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnActivate();
        [DispId(1610743828)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnDeactivate();
        [DispId(1610743829)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnAdd([MarshalAs(UnmanagedType.Interface)] IPXV_Document pNewOwner);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743830)]
        void OnRemove([MarshalAs(UnmanagedType.Interface)] IPXV_Document pOldOwner);
        /// <summary>
        /// Marked new so that this COM-marshaled enumerator hides IEnumerable.GetEnumerator. DispId
        /// -4 is the standard new-enumerator ID, so both foreach and IDispatch enumeration reach
        /// the native entries through the custom marshaler.
        /// </summary>
        [TypeLibFunc(1), DispId(-4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
        /// <summary>
        /// DispId(0) makes this the default member for IDispatch callers; it takes a uint position
        /// and returns the entry at that position.
        /// </summary>
        [DispId(0)]
        IPXV_ContentItemEntry this[[ComAliasName("PDFXEdit.ULONG_T"), In] uint nIndex] { [TypeLibFunc((short)(0x200))][return: MarshalAs(UnmanagedType.Interface)][DispId(0)][MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(1610809346), ComAliasName("PDFXEdit.ULONG_T")]
        uint Count { [DispId(1610809346)] [return: ComAliasName("PDFXEdit.ULONG_T")] [MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// Looks up entries by page index rather than by position. bAddIfNotExists defaults to
        /// false, so GetSel(p) sends false and only GetSel(p, true) requests creation.
        /// </summary>
        [DispId(1610809347), MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]
        IPXV_ContentItemEntry GetSel([ComAliasName("PDFXEdit.ULONG_T")] uint nPageIndex, [In, Optional, DefaultParameterValue(false)] bool bAddIfNotExists);
        /// <summary>
        /// bNotifyChanged defaults to true, so UpdateSel(p) sends the same call as UpdateSel(p,
        /// true).
        /// </summary>
        [DispId(1610809348)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void UpdateSel([ComAliasName("PDFXEdit.ULONG_T")] uint nPageIndex, [In, Optional, DefaultParameterValue(true)] bool bNotifyChanged);
        /// <summary>
        /// Takes only the page index. Like GetSel and UpdateSel, its parameter has no [In], which
        /// changes nothing for a by-value uint.
        /// </summary>
        [DispId(1610809349)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoveSel([ComAliasName("PDFXEdit.ULONG_T")] uint nPageIndex);
    }
}
