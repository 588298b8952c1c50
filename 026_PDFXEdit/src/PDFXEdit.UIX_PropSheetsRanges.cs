/*
 * Declares the COM interop contracts for two native UI objects from the PDFXEdit namespace. The
 * first is a property-sheet dialog whose pages are keyed by string IDs and can be inserted,
 * enumerated through a callback, removed, and shown with DoDialog or DoDialog2. The second is a
 * ranges navigator that splits an int position span into indexed ranges, with zoom, undo/redo
 * history and per-range data. No managed bodies exist: every member is InternalCall with
 * MethodCodeType.Runtime, so the CLR forwards each call to the COM object through its vtable. Both
 * interfaces first repeat the four IUIX_ObjImpl members, because a ComImport interface does not
 * inherit its base's vtable slots, so declaration order is slot order.
 */
namespace PDFXEdit {

    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// Interface IUIX_PropSheets
    [ComImport, TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), Guid("A5010807-2297-4FD6-AA36-269CEFD9B97E")]
    public interface IUIX_PropSheets : IUIX_ObjImpl { // IUIX_ObjImpl
        /// Property Obj
        [DispId(0x60030000)]
        IUIX_Obj Obj { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60030000)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// Method OnPreEvent
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60030001)]
        void OnPreEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        /// Method OnEvent
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60030002)]
        void OnEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        /// Method OnPostEvent
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60030003)]
        void OnPostEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        /// Property ID
        [DispId(0x60040000)]
        string ID { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040000)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// Property Ctx
        [DispId(0x60040001)]
        object Ctx { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040001)] [return: MarshalAs(UnmanagedType.IUnknown)] get; }
        /// Property Src
        [DispId(0x60040002)]
        object Src { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040002)] [return: MarshalAs(UnmanagedType.IUnknown)] get; }
        /// Property ActivePage
        [DispId(0x60040003)]
        string ActivePage {
            // The getter returns a BSTR that interop turns into a managed string. Keep this
            // accessor ahead of the setter, because the COM vtable slots follow the order in which
            // the accessors are declared, and swapping them would send reads to the put slot.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040003)] [return: MarshalAs(UnmanagedType.BStr)] get;
            // The setter shares DispId 0x60040003 with the getter, because IDispatch tells a
            // property get from a put by the invoke flags rather than by the id. The page ID
            // string is marshaled in as a BSTR.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040003)] [param: In, MarshalAs(UnmanagedType.BStr)] set;
        }
        /// Property Page
        [DispId(0x60040005), IndexerName("Page")]
        IUIX_PropSheetPage this[[In, MarshalAs(UnmanagedType.BStr)] string sPageID] {
            // IndexerName("Page") makes the compiled accessor get_Page, so its name matches the
            // COM property name, and C# callers write sheets["id"]. There is only a getter, so
            // pages are added through InsertPage and removed through RemovePage, not by assigning
            // through this indexer.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040005)] [return: MarshalAs(UnmanagedType.Interface)] get;
        }
        /// Property OpList
        [DispId(0x60040006)]
        IOperationList OpList { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040006)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// Property DlgRes
        [DispId(0x60040007)]
        [ComAliasName("PDFXEdit.LONG_PTR")]
        int DlgRes { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040007)] [return: ComAliasName("PDFXEdit.LONG_PTR")] get; }
        /// Property Dlg
        [DispId(0x60040008)]
        IUIX_Dialog Dlg { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040008)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// Property ValidateCb
        [DispId(0x60040009)]
        IUIX_ValidatePropSheetsCallback ValidateCb {
            // The validation callback comes back as a runtime callable wrapper around the COM
            // interface pointer held by the native sheet object.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040009)] [return: MarshalAs(UnmanagedType.Interface)] get;
            // A managed object assigned here reaches the native side through a COM callable
            // wrapper, so it has to implement IUIX_ValidatePropSheetsCallback exactly as that
            // interface is declared for interop.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040009)] [param: In, MarshalAs(UnmanagedType.Interface)] set;
        }
        /// Method ActivatePage
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x6004000B)]
        void ActivatePage([In, MarshalAs(UnmanagedType.Interface)] IUIX_PropSheetPage pPage);
        /// Method GetActivePage
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x6004000C)]
        void GetActivePage([MarshalAs(UnmanagedType.Interface)] out IUIX_PropSheetPage pPage);
        /// Method GetPageUI
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x6004000D)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IUIX_Obj GetPageUI([In, MarshalAs(UnmanagedType.BStr)] string sPageID, [In] bool bCreateIfNot = false);
        /// Method GetPageID
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x6004000E)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetPageID([MarshalAs(UnmanagedType.Interface)] IUIX_PropSheetPage pPage);
        /// Method UpdatePageInfo
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x6004000F)]
        void UpdatePageInfo([In, MarshalAs(UnmanagedType.BStr)] string sPageID);
        /// Method InsertPage
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040010)]
        void InsertPage([In, MarshalAs(UnmanagedType.Interface)] IUIX_PropSheetPage pPage, [In, MarshalAs(UnmanagedType.BStr)] string sID, [In, MarshalAs(UnmanagedType.BStr)] string sInsertBeforeID = "", [In, MarshalAs(UnmanagedType.BStr)] string sParentID = "");
        /// Method EnumPages
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040011)]
        void EnumPages([In, MarshalAs(UnmanagedType.Interface)] IUIX_EnumPropSheetPagesCallback pEnumPagesCb, [In, MarshalAs(UnmanagedType.Interface)] IUIX_PropSheetPage pParent = null);
        /// Method RemovePage
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040012)]
        void RemovePage([In, MarshalAs(UnmanagedType.BStr)] string sPageID);
        /// Method RemoveAllPages
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040013)]
        void RemoveAllPages();
        /// Method DoDialog
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040014)]
        bool DoDialog([In] bool bAppModal = true);
        /// Method DoDialog2
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040015)]
        bool DoDialog2([In] ref tagPOINT stPos, [In] bool bAppModal = true);
        /// Method EndDialog
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040016)]
        void EndDialog([In, ComAliasName("PDFXEdit.LONG_PTR")] int nRes);
        /// Method Destroy
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040017)]
        void Destroy();
        /// Method IsPageDisabled
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040018)]
        bool IsPageDisabled([In, MarshalAs(UnmanagedType.BStr)] string pPageID);

    }

    /// Interface IUIX_RangesNavigator
    [ComImport, TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), Guid("B55EFD3A-7639-45F0-A33E-12971B7DAAB7")]
    public interface IUIX_RangesNavigator : IUIX_ObjImpl { // IUIX_ObjImpl
        /// Property Obj
        [DispId(0x60030000)]
        IUIX_Obj Obj { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60030000)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// Method OnPreEvent
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60030001)]
        void OnPreEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        /// Method OnEvent
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60030002)]
        void OnEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        /// Method OnPostEvent
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60030003)]
        void OnPostEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        /// Method SetMinMax
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040000)]
        void SetMinMax([In] int nMin, [In] int nMax);
        /// Method GetMinMax
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040001)]
        void GetMinMax(out int nMin, out int nMax);
        /// Property MinZoom
        [DispId(0x60040002)]
        double MinZoom {
            // This property is read-only and needs no MarshalAs, because a double is blittable and
            // travels to and from COM unchanged as a VT_R8 value.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040002)] get;
        }
        /// Property MaxZoom
        [DispId(0x60040003)]
        double MaxZoom {
            // Like MinZoom, this is a getter-only double with its own DispId. Nothing in this
            // declaration ties it to the Zoom setter, so any limit it places on Zoom is applied on
            // the native side, if at all.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040003)] get;
        }
        /// Property Zoom
        [DispId(0x60040004)]
        double Zoom {
            // The getter reads the current zoom as a plain double, and comes first to keep the
            // vtable order of get before put.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040004)] get;
            // The new zoom is passed by value as an [In] double. Any clamping against MinZoom or
            // MaxZoom happens on the native side, not in this declaration.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040004)] [param: In] set;
        }
        /// Property CanUndo
        [DispId(0x60040006)]
        bool CanUndo { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040006)] get; }
        /// Property CanRedo
        [DispId(0x60040007)]
        bool CanRedo { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040007)] get; }
        /// Method Undo
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040008)]
        void Undo();
        /// Method Redo
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040009)]
        void Redo();
        /// Method DiscardChangesHistory
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x6004000A)]
        void DiscardChangesHistory();
        /// Method LockChangesHistory
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x6004000B)]
        void LockChangesHistory();
        /// Method UnlockChangesHistory
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x6004000C)]
        void UnlockChangesHistory();
        /// Method BeginHistoryGroup
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x6004000D)]
        void BeginHistoryGroup();
        /// Method EndHistoryGroup
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x6004000E)]
        void EndHistoryGroup();
        /// Method SplitRange
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x6004000F)]
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        uint SplitRange([In] int nStartPos, [In, Optional, MarshalAs(UnmanagedType.IUnknown), IUnknownConstant] object pData);
        /// Method Reset
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040010)]
        void Reset([In] bool bClearHistory);
        /// Property RangesCount
        [DispId(0x60040011)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint RangesCount { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040011)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        /// Method GetRangeFromPos
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040012)]
        void GetRangeFromPos([In] int nPos, [ComAliasName("PDFXEdit.ULONG_T")] out uint nRangeIndex);
        /// Method GetRangeFromXPos
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040013)]
        void GetRangeFromXPos([In] int nXPos, [ComAliasName("PDFXEdit.ULONG_T")] out uint nRangeIndex);
        /// Property SelRange
        [DispId(0x60040014)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint SelRange {
            // The selected range is an index of the same kind that RangesCount counts and
            // GetRangeFromPos returns. ComAliasName only records the ULONG_T typedef in metadata
            // and does not change how the uint is marshaled.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040014)] [return: ComAliasName("PDFXEdit.ULONG_T")] get;
            // The setter takes a uint range index. Calls that change the range list, such as
            // SplitRange, RemoveRange or Reset, can change which range a given index refers to, so
            // read RangesCount again before you reuse an old index.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040014)] [param: In, ComAliasName("PDFXEdit.ULONG_T")] set;
        }
        /// Method RemoveRange
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040016)]
        void RemoveRange([In, ComAliasName("PDFXEdit.ULONG_T")] uint nRangeIndex);
        /// Method GetMinMaxForRange
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040017)]
        void GetMinMaxForRange([In, ComAliasName("PDFXEdit.ULONG_T")] uint nRangeIndex, out int nMinPos, out int nMaxPos);
        /// Property RangeStart
        [DispId(0x60040018), IndexerName("RangeStart")]
        int this[[In, ComAliasName("PDFXEdit.ULONG_T")] uint nRangeIndex] {
            // C# requires every indexer in a type to share one IndexerName, so only RangeStart can
            // be an indexer here. RangeEnd and RangeData are therefore declared as explicit
            // get_/set_ methods marked SpecialName. Callers use nav[i] for the start but call
            // get_RangeEnd(i) for the end.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040018)] get;
            // Writing nav[i] = pos moves the start of range i. Positions are int, the same type
            // used by SetMinMax, SplitRange and GetRangeFromPos, while the index stays uint.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040018)] [param: In] set;
        }
        /// Method get_RangeEnd
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x6004001A), SpecialName]
        int get_RangeEnd([In, ComAliasName("PDFXEdit.ULONG_T")] uint nRangeIndex);
        /// Method MakeRangeStartVisible
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x6004001B)]
        void MakeRangeStartVisible([In, ComAliasName("PDFXEdit.ULONG_T")] uint nRangeIndex);
        /// Method get_RangeData
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x6004001C), SpecialName]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        object get_RangeData([In, ComAliasName("PDFXEdit.ULONG_T")] uint nRangeIndex);
        /// Method set_RangeData
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x6004001C), SpecialName]
        void set_RangeData([In, ComAliasName("PDFXEdit.ULONG_T")] uint nRangeIndex, [In, MarshalAs(UnmanagedType.IUnknown)] object pRangeData);
        /// Property NotifyTarget
        [DispId(0x6004001E)]
        IUIX_Obj NotifyTarget {
            // The notify target is returned as an IUIX_Obj interface, marshaled as an interface
            // pointer.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x6004001E)] [return: MarshalAs(UnmanagedType.Interface)] get;
            // Assigning passes an IUIX_Obj interface pointer to the native navigator. The setter
            // shares DispId 0x6004001E with the getter and follows it, which keeps the vtable in
            // get-then-put order.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x6004001E)] [param: In, MarshalAs(UnmanagedType.Interface)] set;
        }
        /// Property IsModified
        [DispId(0x60040020)]
        bool IsModified { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040020)] get; }
        /// Method ClearModifiedState
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040021)]
        void ClearModifiedState();
        /// Method SetThumbCallback
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040022)]
        void SetThumbCallback([In, MarshalAs(UnmanagedType.Interface)] IUIX_DrawThumbnailCallback pThumbCallback);
        /// Method SetCustomLabelsProvider
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040023)]
        void SetCustomLabelsProvider([In, MarshalAs(UnmanagedType.Interface)] IUIX_CustomLabelsProvider pCustLabelProvider);
        /// Method UpdateThumb
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60040024)]
        void UpdateThumb([In] int nPos);
    }

}
