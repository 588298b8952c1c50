/*
 * Declares COM interop contracts through which managed code drives a native command interface:
 * boxes of command items, lines of command bars, and a manager over commands, popup menus,
 * accelerators and pane locks. There is no logic here. Every member is marked runtime-implemented,
 * so each call is forwarded through COM to the native object behind the interface. The types
 * connect through what they return and accept: the manager hands out IUIX_Cmd objects that
 * InsertItem and DeleteItemsByCmd consume, a box yields IUIX_CmdItem entries, and a line yields
 * IUIX_CmdBar entries and its pane. None of the interfaces carries a CoClass attribute, so
 * instances must come from existing native objects and can't be made with new.
 */
namespace PDFXEdit
{
    using System;
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;


    /// <summary>
    /// A collection of command items offering index access through its DispId(0) default member and
    /// foreach through GetEnumerator. For a ComImport interface the CLR calls members by their
    /// position in this declaration. Reordering, adding or removing members shifts every later slot
    /// and invokes the wrong native method; DispIds only steer late-bound callers.
    /// </summary>
    [ComImport, Guid("6D513F74-9FC7-4179-A268-92E62D4F03A7"), TypeLibType(0x10c0)]
    public interface IUIX_CmdItemBox : IEnumerable
    {
        /// <summary>
        /// DispId -4 is the standard COM new-enum member. The custom marshaler wraps the native
        /// IEnumVARIANT as a .NET IEnumerator, and the new modifier hides IEnumerable.GetEnumerator
        /// so foreach on this interface binds here.
        /// </summary>
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(0x1), DispId(-4)]
        new IEnumerator GetEnumerator();

        /// <summary>
        /// The index is a uint, while Index, the Find methods and DeleteItems use int. An unchecked
        /// cast of a negative int wraps instead of failing in managed code: (uint)-1 becomes
        /// 4294967295.
        /// </summary>
        [DispId(0)]
        IUIX_CmdItem this[[In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex]
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(0x200), DispId(0)]
            get;
        }
        /// <summary>
        /// Count is unsigned, so for (uint i = 0; i &lt; box.Count; i++) feeds the indexer without
        /// casts. On an empty box, however, Count - 1 wraps to 4294967295 rather than giving -1.
        /// </summary>
        [DispId(0x60020002), ComAliasName("PDFXEdit.ULONG_T")]
        uint Count
        {
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            [DispId(0x60020002), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x60020003)]
        int ID
        {
            [DispId(0x60020003), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// After each read-write property in this file the next DispId skips one value, as here
        /// from Style at 0x60020004 to SetStyle at 0x60020006. Keep that pattern in mind when
        /// matching members to native ids.
        /// </summary>
        [DispId(0x60020004)]
        int Style
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020004)]
            get;
            [param: In]
            [DispId(0x60020004), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        /// <summary>
        /// Optional parameter values are compiled into each caller. Omitting nStyleMask passes 0 at
        /// the call site, and a changed default reaches only callers that are rebuilt.
        /// </summary>
        [DispId(0x60020006), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetStyle([In] int nStyle, [In] int nStyleMask = 0);
        [DispId(0x60020007)]
        UIX_CmdItemSize ItemsIdealSize
        {
            [DispId(0x60020007), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020007)]
            set;
        }
        [DispId(0x60020009)]
        UIX_CmdItemSize ItemsLowerSize
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020009)]
            get;
            [param: In]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020009)]
            set;
        }
        [DispId(0x6002000b)]
        UIX_CmdItemSize ItemsCurrentSize
        {
            [DispId(0x6002000b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x6002000c)]
        int Index
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6002000c)]
            get;
        }
        [DispId(0x6002000d)]
        tagRECT Rect
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6002000d)]
            get;
        }
        [DispId(0x6002000e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        tagRECT GetRect(int nRectIndex);
        /// <summary>
        /// InsertItem names the command by object and InsertItem2 by its numeric ID, for example
        /// one used with IUIX_CmdManager's Cmd indexer. Both pass -1 for nIndexBefore and 0 for
        /// both style arguments when those are omitted, and both return an IUIX_CmdItem.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x6002000f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        IUIX_CmdItem InsertItem([In, MarshalAs(UnmanagedType.Interface)] IUIX_Cmd pCmd, [In] int nIndexBefore = -1, [In] int nNewStyle = 0, [In] int nNewStyleMask = 0);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x60020010), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        IUIX_CmdItem InsertItem2([In] int nCmdID, [In] int nIndexBefore = -1, [In] int nNewStyle = 0, [In] int nNewStyleMask = 0);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x60020011), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        IUIX_CmdItem InsertSeparator([In] int nIndexBefore = -1, [In] int nStyle = 0);
        /// <summary>
        /// Unlike the uint indexer, nIndex here is an int, and omitting nCount passes 1.
        /// </summary>
        [DispId(0x60020012), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DeleteItems([In] int nIndex, [In] int nCount = 1);
        /// <summary>
        /// By default a bool in a COM interface marshals as VARIANT_BOOL, so true reaches native
        /// code as -1, not 1. Omitted arguments pass bRecursive true and bFirstOnly false.
        /// </summary>
        [DispId(0x60020013), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DeleteItemsByCmd([In, MarshalAs(UnmanagedType.Interface)] IUIX_Cmd pCmd, [In] bool bRecursive = true, [In] bool bFirstOnly = false);
        /// <summary>
        /// The string is marshaled as a BSTR allocated for the call. The returned int must be cast
        /// to uint before it can index this box.
        /// </summary>
        [DispId(0x60020014), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int FindFirstItemByCmdName([In, MarshalAs(UnmanagedType.BStr)] string sCmdName);
        [DispId(0x60020015), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int FindFirstItemByCmdID([In] int nCmdID);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020016)]
        int FindItemByCtl([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pCtl);
        /// <summary>
        /// Omitting pNewBox sends a null interface pointer to the native side. nCount defaults to
        /// 1, as in DeleteItems.
        /// </summary>
        [DispId(0x60020017), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void MoveItems([In] int nIndex, [In] int nNewIndex, [In] int nCount = 1, [In, MarshalAs(UnmanagedType.Interface)] IUIX_CmdItemBox pNewBox = null);
        [DispId(0x60020018), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Redraw();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020019)]
        void Delete();
    }

    /// <summary>
    /// A collection of command bars with the same enumeration and default-index pattern as
    /// IUIX_CmdItemBox, plus its pane, size and minimized state. The same rule on member order
    /// applies, and Count and the indexer again use uint while GetBarIndex returns int.
    /// </summary>
    [ComImport, Guid("41B1AADD-61EE-406C-A8C6-FC02BA66CA67"), TypeLibType(0x10c0)]
    public interface IUIX_CmdLine : IEnumerable
    {
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [TypeLibFunc(0x1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-4)]
        new IEnumerator GetEnumerator();

        [DispId(0)]
        IUIX_CmdBar this[[In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex]
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0), TypeLibFunc(0x200)]
            get;
        }
        [DispId(0x60020002), ComAliasName("PDFXEdit.ULONG_T")]
        uint Count
        {
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            [DispId(0x60020002), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x60020003)]
        IUIX_CmdPane Pane
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020003)]
            get;
        }
        [DispId(0x60020004)]
        int ActualSize
        {
            [DispId(0x60020004), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x60020005)]
        UIX_CmdBarSize BarSize
        {
            [DispId(0x60020005), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
            [DispId(0x60020005), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        /// <summary>
        /// Omitting nIndexBefore passes -1, matching the default on the item-box insert methods.
        /// </summary>
        [DispId(0x60020007), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void InsertBar([In, MarshalAs(UnmanagedType.Interface)] IUIX_CmdBar pBar, [In] int nIndexBefore = -1);
        /// <summary>
        /// nIndex lacks the [In] attribute the other parameters carry, but a by-value int is
        /// marshaled in only either way, so the call behaves the same. bDestroy defaults to true.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020008)]
        void DeleteBar(int nIndex, [In] bool bDestroy = true);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020009)]
        int GetBarIndex([In, MarshalAs(UnmanagedType.Interface)] IUIX_CmdBar pBar);
        [DispId(0x6002000a)]
        bool IsMinimized
        {
            [DispId(0x6002000a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6002000b)]
        void Expand();
        [DispId(0x6002000c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Minimize();
    }

    /// <summary>
    /// The hub for commands: lookup through Cmds or by ID, execution by name or number, popup
    /// menus, batched item updates, and locks on panes, toolbars and accelerators. It also has
    /// queries telling where the current notification came from. Unlike the two collections above
    /// it is not IEnumerable.
    /// </summary>
    [ComImport, TypeLibType(0x10c0), Guid("88D5604A-0C19-4F47-BD4A-969D740A5B16")]
    public interface IUIX_CmdManager
    {
        [DispId(0x60020000)]
        IUIX_CmdCollection Cmds
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(0x60020000), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// IndexerName compiles this indexer as get_Cmd, so other .NET languages see a Cmd
        /// property, while C# callers still write manager[nCmdID].
        /// </summary>
        [IndexerName("Cmd"), DispId(0x60020001)]
        IUIX_Cmd this[[In] int nCmdID]
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(0x60020001), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x60020002), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ShowProCmds([In] bool bShow);
        [DispId(0x60020003), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void UpdateCmdItems([In] int nUpdateFlags, [In] int nCmdID = 0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020004)]
        void UpdateCmdItemsByTarget(int nUpdateFlags, int nTargetID);
        [DispId(0x60020005), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void FlushCmdItemsUpdates();
        /// <summary>
        /// pPos is passed by ref, so the caller must supply an assignable tagRECT variable, not a
        /// property or an expression. Omitted arguments pass bReturnCmd false and nPopupFlags 0.
        /// </summary>
        [DispId(0x60020006), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int ShowPopupMenu([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pOwner, [In, MarshalAs(UnmanagedType.Interface)] IUIX_CmdMenu pMenu, [In] ref tagRECT pPos, [In] bool bReturnCmd = false, [In] int nPopupFlags = 0);
        /// <summary>
        /// Nothing here ties a lock call to its unlock. A caller wanting them paired must do it
        /// itself, for example with try/finally, and PanesUpdatesLocked reports the state in
        /// between.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020007)]
        void LockAllPanesUpdates();
        [DispId(0x60020008), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void UnlockAllPanesUpdates();
        [DispId(0x60020009)]
        bool PanesUpdatesLocked
        {
            [DispId(0x60020009), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x6002000a)]
        bool AccelsAllowed
        {
            [DispId(0x6002000a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
            [DispId(0x6002000a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        [DispId(0x6002000c)]
        bool LockedToolbars
        {
            [DispId(0x6002000c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
            [DispId(0x6002000c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        [DispId(0x6002000e)]
        bool LockedPanes
        {
            [DispId(0x6002000e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
            [DispId(0x6002000e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        /// <summary>
        /// The same applies to LockAccels and UnlockAccels. AccelsLocks is an int, read separately
        /// from the AccelsAllowed flag.
        /// </summary>
        [DispId(0x60020010), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void LockAccels();
        [DispId(0x60020011), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void UnlockAccels();
        [DispId(0x60020012)]
        int AccelsLocks
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020012)]
            get;
        }
        /// <summary>
        /// Setting this hands native code an interface reference. A managed object assigned here
        /// stays alive while the native side holds that reference through its COM callable wrapper.
        /// </summary>
        [DispId(0x60020013)]
        IUIX_CmdAccelTargetCallback AccelTargetCallback
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020013)]
            get;
            [param: In, MarshalAs(UnmanagedType.Interface)]
            [DispId(0x60020013), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        /// <summary>
        /// ExecCmd takes the command as a BSTR string and ExecCmd2 as a number, and both pass a
        /// null pOwner when it is omitted.
        /// </summary>
        [DispId(0x60020015), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ExecCmd([In, MarshalAs(UnmanagedType.BStr)] string sCmdID, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pOwner = null);
        [DispId(0x60020016), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ExecCmd2([In] int nCmdID, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pOwner = null);
        /// <summary>
        /// Three results come back through out parameters, so each argument must be a variable. The
        /// IsNotifyFrom queries below give yes-or-no answers about the same notification.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020017)]
        void GetContextMenuNotifyInfo([MarshalAs(UnmanagedType.Interface)] out IUIX_Obj pOwner, out tagPOINT stOrigin, out bool bFromKeyboard);
        [DispId(0x60020018), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool IsNotifyFromContextMenu();
        [DispId(0x60020019), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool IsNotifyFromMenu();
        [DispId(0x6002001a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool IsNotifyFromToolbar();
        [DispId(0x6002001b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool IsNotifyFromAccel();
        /// <summary>
        /// pOwner is ref, not out, so C# requires the caller's variable to be assigned before the
        /// call (null is allowed), and it may hold a different object afterwards.
        /// </summary>
        [DispId(0x6002001c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetCmdCtlOwner([MarshalAs(UnmanagedType.Interface)] IUIX_Obj pICtl, [MarshalAs(UnmanagedType.Interface)] ref IUIX_Obj pOwner);
        [DispId(0x6002001d)]
        int ExtraOpts
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6002001d)]
            get;
            [param: In]
            [DispId(0x6002001d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        /// <summary>
        /// Takes a mask alongside the value, like SetStyle on IUIX_CmdItemBox, whereas the
        /// ExtraOpts setter takes a value alone.
        /// </summary>
        [DispId(0x6002001f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetExtraOpts([In] int nOpts, [In] int nOptsMask);
    }
}
