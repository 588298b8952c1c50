#pragma warning disable CS1591

namespace PDFXEdit
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// The IUIX_List interface is derived from the IUIX_ObjImpl interface.
    /// This interface is the interface of the list object. All members of 
    /// the IUIX_Obj interface, including all events can be used when working
    /// with the list object.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [Guid("C8D5F404-EDB5-400C-92CD-4DD4180C13BB")]
    public interface IUIX_List : IUIX_ObjImpl
    {
        /// <summary>
        /// Parent object.
        /// </summary>
        [DispId(0x60020000)]
        new IUIX_Obj Obj
        {
            // A [ComImport] interface is called through its vtable in declaration order, so the
            // base members are declared again here with "new" to keep their slots first. Adding,
            // removing or reordering any member below shifts every later slot and makes calls
            // reach the wrong native method. The accessor repeats the property's DispId so that
            // late-bound IDispatch calls and the early-bound slot resolve to the same member. The
            // returned pointer is wrapped as an interface and not marshalled by value.
            [DispId(0x60020000)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        #region Forwarding of EventHandler of interface 'IUIX_Obj'
        /// <summary>
        /// Document method OnPreEvent.
        /// </summary>
        /// <param name="pSender">[in] (Interface 'IUIX_Obj' delivered)  Sender object: this is always the object to
        /// which this pre-event handlers belongs to.</param>
        /// <param name="pEvent">[in] (Interface 'IUIX_Event' delivered)  Object of the event that has occurred. May
        /// be NULL.</param>
        /// <returns>No return value</returns>
        [DispId(0x60020001)]
        new void OnPreEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        
        /// <summary>
        /// Document method OnEvent.
        /// </summary>
        /// <param name="pSender">[in] (Interface 'IUIX_Obj' delivered)  Sender object: this is always the object to
        /// which this  event handlers belongs to.</param>
        /// <param name="pEvent">[in] (Interface 'IUIX_Event' delivered)  Object of the event that has occurred. May
        /// be NULL.</param>
        /// <returns>No return value</returns>
        [DispId(0x60020002)]
        new void OnEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        
        /// <summary>
        /// Document method OnPostEvent.
        /// </summary>
        /// <param name="pSender">[in] (Interface 'IUIX_Obj' delivered)  Sender object: this is always the object to
        /// which this post-event handlers belongs to.</param>
        /// <param name="pEvent">[in] (Interface 'IUIX_Event' delivered)  Object of the event that has occurred. May
        /// be NULL.</param>
        /// <returns>No return value</returns>
        [DispId(0x60020003)]
        new void OnPostEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        #endregion
        
        /// <summary>
        /// Returns the number of columns (if group parameter is -1) or the
        /// number of items in the specified group. The group parameter should
        /// be supplied only if the CKLISTVIEW_OPTION_USEGROUPS option is specified.
        /// </summary>
        [DispId(0x60030000)]
        [System.Runtime.CompilerServices.IndexerName("ItemsCount")]
        int this[[In] int nGroup = 0]
        { 
            // IndexerName exposes this indexer to COM and other languages as "ItemsCount". The
            // group argument defaults to 0, so a bare call reads the count for group 0. Per the
            // summary, a caller must pass -1 explicitly to get the column count.
            [DispId(0x60030000)]
            get;
        }
        
        /// <summary>
        /// Callback object pointer (only interface IUIX_ListCallback supported)
        /// </summary>
        [DispId(0x60030001)]
        IUIX_ListCallbacks Callbacks
        {
            // The getter returns whatever callback object was last assigned. Per the summary, only
            // an IUIX_ListCallbacks implementation is accepted.
            [DispId(0x60030001)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            // The setter carries the same DispId as the getter so that IDispatch treats both as
            // one property (a put and a get of the same id). With a different id, scripting
            // callers would see two unrelated members.
            [DispId(0x60030001)]
            [param: In, MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// Object to which list controls event handler may be sent instead
        /// of to its parent
        /// </summary>
        [DispId(0x60030003)]
        IUIX_Obj NotifyTarget
        {
            // Per the summary, when this target is set, list event handlers may be sent here
            // instead of to the parent. The getter returns that object as an interface pointer.
            [DispId(0x60030003)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            // The value is passed [In] as an interface pointer, so the native side receives the
            // COM object itself and no copy of its data is made.
            [DispId(0x60030003)]
            [param: In, MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// Font to be used for drawing list items
        /// </summary>
        [DispId(0x60030005)]
        IUIX_Font Font
        {
            // The item font is returned as a COM interface, so changes made through the returned
            // object act on the native font object.
            [DispId(0x60030005)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            // Assigning a font here affects only item drawing. Headers and group titles keep their
            // own fonts through HeaderFont and GroupTitleFont.
            [DispId(0x60030005)]
            [param: In, MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// Font to be used for drawing list column headers
        /// </summary>
        [DispId(0x60030007)]
        IUIX_Font HeaderFont
        {
            // The header font is kept separately from Font, so reading it may give a different
            // object than the item font.
            [DispId(0x60030007)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            // Setting the header font does not touch Font or GroupTitleFont.
            [DispId(0x60030007)]
            [param: In, MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// Font to be used for drawing group titles
        /// </summary>
        [DispId(0x60030009)]
        IUIX_Font GroupTitleFont
        {
            // The group title font is only visible when the list draws groups.
            [DispId(0x60030009)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            // The group title font is passed as an interface pointer under the same DispId as its
            // getter.
            [DispId(0x60030009)]
            [param: In, MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// Insert item before the item with nInsertBefore index. All items
        /// after it will be shifted down. So nInsertBefore index will indicate
        /// the same position in collection of items after item insertion.
        /// </summary>
        /// <param name="nInsertBefore">[in] (0 by default)  If no item with such index then an exception will
        /// be raised.</param>
        /// <param name="nItemParam">[in] (0 by default)  Optional item parameter.</param>
        /// <param name="nGroup">[in] (0 by default)  If group parameter is supplied then an exception will
        /// be raised if CKLISTVIEW_OPTION_USEGROUPS option wasn't specified.
        /// If CKLISTVIEW_OPTION_USEGROUPS wasn't specified then nGroup parameter
        /// should always be 0 (more of a 'default value' stub).</param>
        /// <returns>No return value</returns>
        [DispId(0x6003000B)]
        void InsertItem([In] int nInsertBefore, [In, ComAliasName("PDFXEdit.PARAM_T")] uint nItemParam = 0, [In] int nGroup = 0);
        
        /// <summary>
        /// Insert nItemsCount items before the item with nInsertBefore index.
        /// All items after those will be shifted down. So nInsertBefore index
        /// will indicate the same position in collection of items after items
        /// insertion.
        /// </summary>
        /// <param name="nInsertBefore">[in] (0 by default)  If no item with such index then an exception will
        /// be raised.</param>
        /// <param name="nItemsCount">[in] (0 by default)  Number of items to insert.</param>
        /// <param name="pItemParams">[in] (0 by default)  List of item parameters. Could be NULL. Then insertion
        /// without parameters specified.</param>
        /// <param name="nGroup">[in] (0 by default)  If group parameter is supplied then an exception will
        /// be raised if CKLISTVIEW_OPTION_USEGROUPS option wasn't specified.
        /// If CKLISTVIEW_OPTION_USEGROUPS wasn't specified then nGroup parameter
        /// should always be 0 (more of a 'default value' stub).</param>
        /// <returns>No return value</returns>
        [DispId(0x6003000C)]
        void InsertItems([In] int nInsertBefore, [In] int nItemsCount, [In, ComAliasName("PDFXEdit.PARAM_T")] ref uint pItemParams, [In] int nGroup = 0);
        
        /// <summary>
        /// Insert group before the group with nInsertBefore index. All groups
        /// after it will be shifted down. So nInsertBefore index will indicate
        /// the same position in collection of groups after group insertion.
        /// </summary>
        /// <param name="nInsertBefore">[in] (0 by default)  If no group with such index then an exception will
        /// be raised.</param>
        /// <param name="nGroupParam">[in] (0 by default)  Optional group parameter.</param>
        /// <param name="bExpanded">[in] (TRUE by default)  Flag indicating if the group is expanded or not.</param>
        /// <returns>No return value</returns>
        [DispId(0x6003000D)]
        void InsertGroup([In] int nInsertBefore, [In, ComAliasName("PDFXEdit.PARAM_T")] uint nGroupParam = 0, [In] bool bExpanded = true);
        
        /// <summary>
        /// Insert nGroupsCount groups before the group with nInsertBefore index. 
        /// All items after those will be shifted down. So nInsertBefore index
        /// will indicate the same position in collection of groups after groups
        /// insertion.
        /// </summary>
        /// <param name="nGroupsCount">[in] (0 by default)  Number of groups to insert.</param>
        /// <param name="pGroupParams">[in] (0 by default)  List of groups parameters.</param>
        /// <param name="bExpanded">[in] (TRUE by default)  Flag indicating if the group is expanded or not.</param>
        /// <returns>No return value</returns>
        [DispId(0x6003000E)]
        void InsertGroups([In] int nInsertBefore, [In] int nGroupsCount, [In, ComAliasName("PDFXEdit.PARAM_T")] ref uint pGroupParams, [In] bool bExpanded = true);
        
        /// <summary>
        /// Remove nItemsCount items starting from item with nFirstIndex index.
        /// </summary>
        /// <param name="nFirstIndex">[in] (0 by default)  If the specified range of items (using value 'nItemsCount'
        /// parameter) is not within existing items then an exception will
        /// be raised.</param>
        /// <param name="nGroup">[in] (0 by default)  If group parameter is supplied then an exception will
        /// be raised if CKLISTVIEW_OPTION_USEGROUPS option wasn't specified.
        /// If CKLISTVIEW_OPTION_USEGROUPS wasn't specified then nGroup parameter
        /// should always be 0 (more of a 'default value' stub).</param>
        /// <returns>No return value</returns>
        [DispId(0x6003000F)]
        void RemoveItems([In] int nFirstIndex, [In] int nItemsCount, [In] int nGroup = 0);
        
        /// <summary>
        /// Remove nGroupsCount groups starting from group with nFirstIndex index.
        /// </summary>
        /// <param name="nGroupsCount">[in] (0 by default)  If the specified range of groups (using value 'nGroupsCount'
        /// parameter) is not within existing groups then an exception will
        /// be raised.</param>
        /// <returns>No return value</returns>
        [DispId(0x60030010)]
        void RemoveGroups([In] int nFirstIndex, [In] int nGroupsCount);
        
        /// <summary>
        /// Items group count in the control.
        /// </summary>
        [DispId(0x60030011)]
        int GroupsCount
        {
            // Counts groups only. Item and column counts come from the ItemsCount indexer and
            // ColumnsCount.
            [DispId(0x60030011)]
            get;
        }
        
        /// <summary>
        /// TRUE if items count is 0.
        /// </summary>
        [DispId(0x60030012)]
        bool IsEmpty
        {
            // Per the summary, this is true when the item count is 0. It is a cheaper check than
            // reading the count.
            [DispId(0x60030012)]
            get;
        }
        
        /// <summary>
        /// Remove all columns/items/groups from the list.
        /// </summary>
        /// <returns>No return value</returns>
        [DispId(0x60030013)]
        void Clear();
        
        /// <summary>
        /// Expand or collapse group with nGroup index.
        /// </summary>
        /// <param name="bExpand">[in] (TRUE by default)  TRUE for expansion, FALSE for collapsion.</param>
        /// <returns>No return value</returns>
        [DispId(0x60030014)]
        void ExpandGroup([In] int nGroup, [In] bool bExpand = true);
        
        /// <summary>
        /// Check group with nGroup index is expanded or not.
        /// </summary>
        [DispId(0x60030015)]
        [System.Runtime.CompilerServices.SpecialName]
        bool get_IsGroupExpanded([In] int nGroup);

        /// <summary>
        /// Redraw whole list or range of items. Doesn't recalculate items sizes etc.
        /// </summary>
        /// <param name="nGroup">[in] (0 by default)  If group parameter is supplied then an exception will
        /// be raised if CKLISTVIEW_OPTION_USEGROUPS option wasn't specified.
        /// If CKLISTVIEW_OPTION_USEGROUPS wasn't specified then nGroup parameter
        /// should always be 0 (more of a 'default value' stub).</param>
        /// <returns>No return value</returns>
        [DispId(0x60030016)]
        void RedrawItems([In] int nFirstIndex = 0, [In] int nItemsCount = -1, [In] int nGroup = 0);
        
        /// <summary>
        /// Recalculate sizes and redraw whole list or a range of items.
        /// </summary>
        /// <param name="nGroup">[in] (0 by default)  If group parameter is supplied then an exception will
        /// be raised if CKLISTVIEW_OPTION_USEGROUPS option wasn't specified.
        /// If CKLISTVIEW_OPTION_USEGROUPS wasn't specified then nGroup parameter
        /// should always be 0 (more of a 'default value' stub).</param>
        /// <returns>No return value</returns>
        [DispId(0x60030017)]
        void UpdateItems([In] int nFirstIndex = 0, [In] int nItemsCount = -1, [In] int nGroup = 0);
        
        /// <summary>
        /// This method could be called in the context of any event handler
        /// and can determine the position where specific event has occurred.
        /// 
        /// The resulting value for 'nItemHT' parameter will be the combination
        /// of the following values.: 
        /// CKLISTVIEW_HITTEST_ABOVE CKLISTVIEW_HITTEST_BELOW
        /// CKLISTVIEW_HITTEST_TOLEFT CKLISTVIEW_HITTEST_TORIGHT 
        /// CKLISTVIEW_HITTEST_NOWHERE CKLISTVIEW_HITTEST_ONITEM
        /// CKLISTVIEW_HITTEST_ONITEMIMAGE CKLISTVIEW_HITTEST_ONITEMLABEL
        /// CKLISTVIEW_HITTEST_ONITEMCHECK CKLISTVIEW_HITTEST_ONITEMGROUP
        /// CKLISTVIEW_HITTEST_ONITEMTEXT CKLISTVIEW_HITTEST_ONITEMEDIT
        /// CKLISTVIEW_HITTEST_ONGROUPRIGHT CKLISTVIEW_HITTEST_ONGROUPBOTTOM
        /// CKLISTVIEW_HITTEST_ONITEMRIGHT CKLISTVIEW_HITTEST_ONITEMBOTTOM
        /// CKLISTVIEW_HITTEST_ONGROUPIMAGE CKLISTVIEW_HITTEST_ONGROUPTITLE
        /// CKLISTVIEW_HITTEST_ONGROUPMARKER CKLISTVIEW_HITTEST_ONGROUPCHECK
        /// CKLISTVIEW_HITTEST_INHEADER CKLISTVIEW_HITTEST_ONGROUPEDIT
        /// CKLISTVIEW_HITTEST_ONGROUPCHECK CKLISTVIEW_HITTEST_ONITEMINDENT </summary>
        /// <param name="stPos">[in] (Interface-pointer 'POINT' delivered)  where to perform hit testing.</param>
        /// <param name="nItem">[out] (Pointer-to 'int' delivered)  stores resulting item index. -1 if no item way at specified
        /// position.</param>
        /// <param name="nColumn">[out] (Pointer-to 'int' delivered)  stores resulting column index. -1 if no 
        /// column was at specified position.</param>
        /// <param name="nGroup">[out] (Pointer-to 'int' delivered)  stores resulting group index. -1 if no group was at specified
        /// position.</param>
        /// <param name="nItemHT">[out] (Pointer-to 'int' delivered)  stores information about where exactly specified position has
        /// occured relatively to list items and groups. See PDF document for 
        /// full list of values. type: sint32</param>
        /// <returns>No return value</returns>
        [DispId(0x60030018)]
        void HitTest([In] ref tagPOINT stPos, out int nItem, out int nColumn, out int nGroup, out int nItemHT);
        
        /// <summary>
        /// Get an item rectangle in the client-window coordinate system of its
        /// parent.
        /// </summary>
        /// <param name="nItem">[in] (Pointer-to 'int' delivered)  Item to get rectangle. </param>
        [DispId(0x60030019)]
        tagRECT GetItemRect([In] int nItem, [In] int nColumn, [In] int nGroup = 0);
        
        /// <summary>
        /// Get item param as passed in InsertItem/InsertItems methods calls.
        /// </summary>
        /// <param name="nItem">[in] (0 by default)  If no such item exists exception will be thrown.</param>
        /// <param name="nGroup">[in] (0 by default)  Specified if CKLISTVIEW_OPTION_USEGROUPS option is used.</param>
        /// <returns>Could return PARAM_T value if no error was occured. NULL
        /// pointer for any error.</returns>
        [DispId(0x6003001A)]
        [return: ComAliasName("PDFXEdit.PARAM_T")]
        uint GetItemParam([In] int nItem, [In] int nGroup = 0);
        
        /// <summary>
        /// Set item param (always of size internally enough for saving 'interface-pointer'
        /// to avoid troubles with pointers to integers).
        /// </summary>
        /// <param name="nItem">[in] (0 by default)  If no such item exists exception will be raised. </param>
        /// <param name="nItemParam">[in] (NULL by default)  New param for the item.</param>
        /// <param name="nGroup">[in] (0 by default)  Specified if CKLISTVIEW_OPTION_USEGROUPS option is used.</param>
        /// <returns>No return value</returns>
        [DispId(0x6003001B)]
        void SetItemParam([In] int nItem, [In, ComAliasName("PDFXEdit.PARAM_T")] uint nItemParam, [In] int nGroup = 0);
        
        /// <summary>
        /// Find item by item param which were given during item insertions.
        /// </summary>
        /// <param name="nItemParam">[in] (NULL by default)  value of the param to look for.</param>
        /// <param name="nGroup">[out, retval] (Pointer-to 'sint32-default' delivered)  Out parameter, if CKLISTVIEW_OPTION_USEGROUPS option was specified
        /// then out parameter nGroup contained a group index of item or (-1)
        /// if no item was found.</param>
        [DispId(0x6003001C)]
        int FindItemByParam([In, ComAliasName("PDFXEdit.PARAM_T")] uint nItemParam, [Optional, DefaultParameterValue(0)] out int nGroup);
        
        /// <summary>
        /// Find group by item param given during group insertion.
        /// </summary>
        /// <param name="nGroupParam">[in] (NULL by default)  value of the param to look for.</param>
        [DispId(0x6003001D)]
        int FindGroupByParam([In, ComAliasName("PDFXEdit.PARAM_T")] uint nGroupParam);
        
        /// <summary>
        /// Set the item check state
        /// </summary>
        /// <param name="nItem">[in] (0 by default)  range from 0 to count of items. If no such item found then
        /// an exception will be raised.</param>
        /// <param name="nCheckState">[in] (TRUE by default)  state of checking the item
        /// 
        /// Could be be combination of values:
        /// CKLISTVIEW_ITEMCHECK_FALSE
        /// CKLISTVIEW_ITEMCHECK_TRUE
        /// CKLISTVIEW_ITEMCHECK_GRAYED</param>
        /// <param name="nGroup">[in] (0 by default)  range from 0 to count of groups. If no such group found then
        /// an exception will be raised. </param>
        /// <returns>No return value</returns>
        [DispId(0x6003001E)]
        void CheckItem([In] int nItem, [In] int nCheckState = 1, [In] int nGroup = 0);
        
        /// <summary>
        /// Function check whether the item checked
        /// </summary>
        [DispId(0x6003001F)]
        bool IsItemChecked([In] int nItem, [In] int nGroup = 0);
        
        /// <summary>
        /// Return check state of the item.
        /// </summary>
        /// <returns>State of the item.</returns>
        [DispId(0x60030020)]
        int GetItemCheckState([In] int nItem, [In] int nGroup = 0);
        
        /// <summary>
        /// Return TRUE if any item is selected
        /// </summary>
        [DispId(0x60030021)]
        bool HasSel
        {
            // True when at least one item is selected. Combined with HasSingleSel and HasMultSel,
            // exactly one of "none", "single" or "multiple" holds.
            [DispId(0x60030021)]
            get;
        }
        
        /// <summary>
        /// Return TRUE if only one item is selected
        /// </summary>
        [DispId(0x60030022)]
        bool HasSingleSel
        {
            // True only when exactly one item is selected. With two selected this is false and
            // HasMultSel is true.
            [DispId(0x60030022)]
            get;
        }
        
        /// <summary>
        /// Return TRUE if more than 1 item is selected
        /// </summary>
        [DispId(0x60030023)]
        bool HasMultSel
        {
            // True when more than one item is selected. With a single selection this is false,
            // even though HasSel is true.
            [DispId(0x60030023)]
            get;
        }
        
        /// <summary>
        /// Select specified items.
        /// </summary>
        /// <param name="nFirstIndex">[in] (0 by default)  Item to start selection from.</param>
        /// <param name="nGroup">[in] (0 by default)  Group to make selection from.</param>
        /// <param name="bSelect">[in] (TRUE by default)  Flag to perform selection(TRUE) or deselection(FALSE) of items.</param>
        /// <param name="bExclusive">[in] (TRUE by default)  Flag to perform clear selection of selected items before new 
        /// selection.</param>
        /// <returns>No return value</returns>
        [DispId(0x60030024)]
        void SelectItems([In] int nFirstIndex, [In] int nItemsCount, [In] int nGroup = 0, [In] bool bSelect = true, [In] bool bExclusive = true);
        
        /// <summary>
        /// Check whether specified item is selected or not
        /// </summary>
        [DispId(0x60030025)]
        bool IsItemSelected([In] int nItem, [In] int nGroup = 0);
        
        /// <summary>
        /// Get first selected item, if nothing is selected, the result is -1.
        /// </summary>
        [DispId(0x60030026)]
        int GetFirstSelItem([Optional, DefaultParameterValue(0)] out int nGroup);
        
        /// <summary>
        /// Get next selected item after the specified one or -1 if nothing is
        /// selected.
        /// </summary>
        [DispId(0x60030027)]
        int GetNextSelItem([In] int nItem, [In, Out] ref int nGroup);
        
        /// <summary>
        /// Perform enumeration of currently selected items. pEnumSelClbk callback
        /// is called for each selected item.
        /// </summary>
        [DispId(0x60030028)]
        void GetSel([In, MarshalAs(UnmanagedType.Interface)] IUIX_ListGetSelCallback pEnumSelClbk);
        
        /// <summary>
        /// Deselect all selected items.
        /// </summary>
        [DispId(0x60030029)]
        void ClearSel();
        
        /// <summary>
        /// Return current hot item(selection of item is tracked by mouse). So
        /// if mouse is over the item then it will be returned with all parameters.
        /// If there are no hot items then item index: -1, group index: -1. OUT
        /// param: true if there's a hot item, false otherwise.
        /// </summary>
        [DispId(0x6003002A)]
        void GetHotItem(out int nItem, [Optional, DefaultParameterValue(0)] out int nGroup, [Optional, DefaultParameterValue(0)] out int nItemHT);
        
        /// <summary>
        /// Return visibility of the item
        /// </summary>
        [DispId(0x6003002B)]
        int GetItemVisibility([In] int nItem, [In] int nColumn, [In] int nGroup);
        
        /// <summary>
        /// Make item visible.
        /// </summary>
        /// <param name="nItem">[in] (Pointer-to 'int' delivered)  item to make visible</param>
        [DispId(0x6003002C)]
        void MakeItemVisible([In] int nItem, [In] int nColumn = -1, [In] int nGroup = 0, [In] bool bAllowPartialVisible = false, [In] bool bAllowSmoothScroll = false);
        
        /// <summary>
        /// Make item top.
        /// </summary>
        /// <returns>No return value</returns>
        [DispId(0x6003002D)]
        void MakeItemTop([In] int nItem, [In] int nColumn = -1, [In] int nGroup = 0, [In] bool bAllowSmoothScroll = false);
        
        /// <summary>
        /// Get columns count
        /// </summary>
        [DispId(0x6003002E)]
        int ColumnsCount
        {
            // This gives the same column count the ItemsCount indexer returns for group -1, but as
            // a plain property with its own DispId.
            [DispId(0x6003002E)]
            get;
        }
        
        /// <summary>
        /// Column insertion
        /// </summary>
        /// <param name="nInsertBeforeCol">[in] (Pointer-to 'sint32' delivered)  index of the column to insert before.</param>
        /// <param name="sTitle">[in] (Basic data-type 'BSTR-Default' delivered)  column title</param>
        /// <param name="pIcon">[in] (Interface 'IUIX_Icon' delivered)  column icon, pass NULL if there's no icon</param>
        /// <param name="sTooltip">[in] (Basic data-type 'BSTR-Default' delivered)  column tooltip</param>
        /// <param name="nStyle">[in] (Pointer-to 'int' delivered)  column style (for the complete list of supported styles 
        /// please consult the documentation)</param>
        /// <param name="nParam">[in] (NULL by default)  param pointer</param>
        [DispId(0x6003002F)]
        void InsertColumn([In] int nInsertBeforeCol, [In] int nWidth, [In, MarshalAs(UnmanagedType.BStr)] string sTitle, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Icon pIcon = null, [In, MarshalAs(UnmanagedType.BStr)] string sTooltip = "", [In] int nStyle = 0, [In, ComAliasName("PDFXEdit.PARAM_T")] uint nParam = 0);
        
        /// <summary>
        /// Column removal
        /// </summary>
        /// <param name="nColIndex">[in] (Pointer-to 'int' delivered)  Column to remove</param>
        /// <returns>No return value</returns>
        [DispId(0x60030030)]
        void RemoveColumn([In] int nColIndex);
        
        /// <summary>
        /// Change the position of the column
        /// </summary>
        /// <param name="nColIndex">[in] (Pointer-to 'int' delivered)  Column to move</param>
        /// <param name="nNewColIndex">[in] (Pointer-to 'int' delivered)  New position for the column</param>
        /// <returns>No return value</returns>
        [DispId(0x60030031)]
        void MoveColumn([In] int nColIndex, [In] int nNewColIndex);
        
        /// <summary>
        /// Remove all columns
        /// </summary>
        [DispId(0x60030032)]
        void RemoveAllColumns();
        
        /// <summary>
        /// Set the column
        /// </summary>
        /// <param name="nColIndex">[in] (Pointer-to 'int' delivered)  Column index to set new values for</param>
        /// <param name="nSetMask">[in] (Pointer-to 'int' delivered)  Bitmask to setup which members of the column specification
        /// to change.</param>
        /// <param name="pNewTitle">[in] (Basic data-type 'BSTR-Default' delivered)  New title for the column</param>
        /// <param name="pNewIcon">[in] (Interface 'IUIX_Icon' delivered)  New icon for the column</param>
        /// <param name="pNewTooltip">[in] (Basic data-type 'BSTR-Default' delivered)  New tooltip for the column</param>
        /// <param name="nNewWidth">[in] (Pointer-to 'int' delivered)  New width for the column</param>
        /// <param name="nNewStyle">[in] (Pointer-to 'int' delivered)  New style for the column</param>
        /// <param name="nNewStyleMask">[in] (0 by default)  bitmask to setup which parameters of the style to change!
        /// For the complete list of supported styles please consult the
        /// documentation</param>
        /// <returns>No return value</returns>
        [DispId(0x60030033)]
        void SetColumn([In] int nColIndex, [In] int nSetMask, [In, MarshalAs(UnmanagedType.BStr)] string pNewTitle, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Icon pNewIcon, [In, MarshalAs(UnmanagedType.BStr)] string pNewTooltip, [In] int nNewWidth, [In] int nNewStyle, [In] int nNewStyleMask = 0, [In, ComAliasName("PDFXEdit.PARAM_T")] uint nNewParam = 0);

        /// <summary>
        /// Get the column
        /// </summary>
        /// <param name="nColIndex">[in] (Pointer-to 'int' delivered)  Column to get params</param>
        /// <param name="sTitle">[out] (Basic data-type 'BSTR-Default' delivered)  Column title</param>
        /// <param name="pIcon">[out] (Interface 'IUIX_Icon' delivered)  Column icon</param>
        /// <param name="sTooltip">[out] (Basic data-type 'BSTR-Default' delivered)  Column tooltip</param>
        /// <returns>No return value</returns>
        [DispId(0x60030034)]
        void GetColumn([In] int nColIndex, [Out, MarshalAs(UnmanagedType.BStr)] out string sTitle, [Out, MarshalAs(UnmanagedType.Interface)] out IUIX_Icon pIcon, [Out, MarshalAs(UnmanagedType.BStr)] out string sTooltip, out int nWidth, out int nStyle, [Out, ComAliasName("PDFXEdit.PARAM_T")] out uint nParam);
        
        /// <summary>
        /// Get style of the column
        /// </summary>
        [DispId(0x60030035)]
        int GetColumnStyle([In] int nColumn);
        
        /// <summary>
        /// Set column width
        /// </summary>
        /// <param name="nColIndex">[in] (Pointer-to 'int' delivered)  Column to set width.</param>
        /// <param name="nNewWidth">[in] (Pointer-to 'int' delivered)  New column width.</param>
        /// <returns>No return value</returns>
        [DispId(0x60030036)]
        void SetColumnWidth([In] int nColIndex, [In] int nNewWidth);
        
        /// <summary>
        /// Get column width
        /// </summary>
        /// <param name="nColIndex">[in] (Pointer-to 'int' delivered)  column to check width.</param>
        [DispId(0x60030037)]
        int GetColumnWidth([In] int nColIndex);

        /// <summary>
        /// Get param associated with column
        /// </summary>
        /// <param name="nColIndex">[in] (Pointer-to 'int' delivered)  column to get param</param>
        /// <returns>Param value</returns>
        [DispId(0x60030038)]
        [return: ComAliasName("PDFXEdit.PARAM_T")]
        uint GetColumnParam([In] int nColIndex);
        
        /// <summary>
        /// Get group title image size.
        /// </summary>
        [DispId(0x60030039)]
        [System.Runtime.CompilerServices.SpecialName]
        tagSIZE get_GroupTitleImageSize();

        /// <summary>
        /// Sets group title image size.
        /// </summary>
        [DispId(0x60030039)]
        [System.Runtime.CompilerServices.SpecialName]
        void set_GroupTitleImageSize([In] ref tagSIZE nImageSize);

        /// <summary>
        /// Get item image size.
        /// </summary>
        [DispId(0x6003003B)]
        [System.Runtime.CompilerServices.SpecialName]
        tagSIZE get_ItemImageSize();

        /// <summary>
        /// Sets item image size.
        /// </summary>
        [DispId(0x6003003B)]
        [System.Runtime.CompilerServices.SpecialName]
        void set_ItemImageSize([In] ref tagSIZE nImageSize);
        
        /// <summary>
        /// Set minimum and maximum group title height
        /// </summary>
        /// <returns>No return value</returns>
        [DispId(0x6003003D)]
        void SetGroupTitleMinMaxHeight([In] int nMinHeight, [In] int nMaxHeight);
        
        /// <summary>
        /// Get minimum and maximum height of the group title
        /// </summary>
        [DispId(0x6003003E)]
        void GetGroupTitleMinMaxHeight(out int nMinHeight, out int nMaxHeight);
        
        /// <summary>
        /// Set items min/max sizes
        /// </summary>
        /// <returns>No return value</returns>
        [DispId(0x6003003F)]
        void SetItemMinMaxSize([In] ref tagSIZE nMinSize, [In] ref tagSIZE nMaxSize);
        
        /// <summary>
        /// Get items min/max sizes
        /// </summary>
        [DispId(0x60030040)]
        void GetItemMinMaxSize(out tagSIZE nMinSize, out tagSIZE nMaxSize);
        
        /// <summary>
        /// Fit column width in accordance to the width of items.
        /// </summary>
        /// <returns>No return value</returns>
        [DispId(0x60030041)]
        void FitColumnWidthByItems([In] int nColumn);
        
        /// <summary>
        /// Set list column 'up/down' icon.
        /// </summary>
        [DispId(0x60030042)]
        void SetColumnUpDownIcon([In] int nColumn, [In] int nIconStyle, [In] bool bExclusive = true);
        
        /// <summary>
        /// Set highlighted item.
        /// </summary>
        /// <returns>No return value</returns>
        [DispId(0x60030043)]
        void HighlightItem([In] int nItem, [In] int nGroup = 0);
        
        /// <summary>
        /// Get highlighted item.
        /// </summary>
        [DispId(0x60030044)]
        void GetHighlightedItem(out int nItem, [Optional, DefaultParameterValue(0)] out int nGroup);
        
        /// <summary>
        /// Get header control height.
        /// </summary>
        [DispId(0x60030045)]
        int HeaderHeight
        {
            // The header height is read-only here. It is derived from the header font and content,
            // so there is no setter to keep in step with it.
            [DispId(0x60030045)]
            get;
        }
        
        /// <summary>
        /// Find item by text contents.
        /// </summary>
        /// <param name="nFlags">[in] (0 by default)  type: int final enumeration
        /// The flags parameter passed to
        /// \ref UIX_List::FindItemByText() method can contain any combination of the following
        /// flags values:: <br/> <b>CKLISTVIEW_FINDITEM_CASEINSENS</b> Case insensitive
        /// search<br/> <b>CKLISTVIEW_FINDITEM_MATCHBEG</b> Match text by the beginning
        /// of text<br/> <b>CKLISTVIEW_FINDITEM_MATCHEND</b> Match text by the end
        /// of text<br/> <b>CKLISTVIEW_FINDITEM_WORD</b> Match whole words<br/> <b>CKLISTVIEW_FINDITEM_SIMPLEREGEXP</b>
        /// Simple (DOS-style) regular expression.  
        /// This search type interprets '*' as
        /// any number(>=0) of any characters, '?' as exactly one character<br/>
        /// <b>CKLISTVIEW_FINDITEM_REGEXP</b> Regular expression syntax
        /// <br/> <b>CKLISTVIEW_FINDITEM_TEST</b> Only test if item with matching
        /// text exists.type: signed pointer</param>
        [DispId(0x60030046)]
        UIX_ListItemID FindItemByText([In, MarshalAs(UnmanagedType.BStr)] string pText, [In] int nStartItem = -1, [In] int nStartGroup = 0, [In] int nStartColumn = -1, [In] int nFlags = 0);
        
        /// <summary>
        /// Invalidate and force updating of selection markers/rectangle.
        /// </summary>
        [DispId(0x60030047)]
        void InvalidateSelMarkers();

        /// <summary>
        /// Cue text contents.
        /// </summary>
        [DispId(0x60030048)]
        string CueText
        {
            // The cue text is returned as a BSTR, which the marshaller turns into a managed
            // string.
            [DispId(0x60030048)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            // The string is marshalled as a BSTR [In], so the native side gets its own BSTR for
            // the duration of the call.
            [DispId(0x60030048)]
            [param: In, MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// Obsolete
        /// </summary>
        [DispId(0x6003004A)]
        void GetFirstVisibleItem(out int nItem, out int nGroup);
        
        /// <summary>
        /// Obsolete
        /// </summary>
        [DispId(0x6003004B)]
        void GetLastVisibleItem(out int nItem, out int nGroup);
        
        /// <summary>
        /// Get first selected item.
        /// </summary>
        [DispId(0x6003004C)]
        void GetFirstSelItem2(out int nItem, out int nGroup);
        
        /// <summary>
        /// Get next selected item after the specified one.
        /// </summary>
        /// <param name="nIndex">[in/out] (Pointer-to 'sint32' delivered)  index of item after which next selected will be searched.</param>
        /// <param name="nGroup">[in/out] (Pointer-to 'sint32' delivered)  group index of item after which next selected will be searched.</param>
        [DispId(0x6003004D)]
        void GetNextSelItem2([In, Out] ref int nIndex, [In, Out] ref int nGroup);
        
        /// <summary>
        /// Check if column is visible.
        /// </summary>
        /// <param name="nColIndex">[in] (Pointer-to 'int' delivered)  column index.</param>
        [DispId(0x6003004E)]
        bool IsColumnVisible([In] int nColIndex);
        
        /// <summary>
        /// Show/Hide column.
        /// </summary>
        /// <param name="nColIndex">[in] (Pointer-to 'int' delivered)  column index.</param>
        /// <param name="bShow">[in] (Pointer-to 'BOOL' delivered)  TRUE to show, FALSE to hide column.</param>
        /// <returns>No return value</returns>
        [DispId(0x6003004F)]
        void ShowColumn([In] int nColIndex, [In] bool bShow);
        
        /// <summary>
        /// Register cue image object. Pass NULL to unregister the image.
        /// </summary>
        [DispId(0x60030050)]
        object CueImage
        {
            // The cue image is marshalled as IUnknown, not as a specific interface, so the caller
            // must query it for whatever interface they need.
            [DispId(0x60030050)]
            [return: MarshalAs(UnmanagedType.IUnknown)]
            get;
            // Per the summary, assigning null unregisters the image. Any object is accepted here
            // as an IUnknown pointer.
            [DispId(0x60030050)]
            [param: In, MarshalAs(UnmanagedType.IUnknown)]
            set;
        }
        
        /// <summary>
        /// Cue image opacity
        /// </summary>
        [DispId(0x60030052)]
        double CueImageOpacity
        {
            // The opacity is a double passed by value, with no marshalling attribute needed.
            [DispId(0x60030052)]
            get;
            // The setter shares the getter's DispId, as every read/write property in this
            // interface does.
            [DispId(0x60030052)]
            [param: In]
            set;
        }
        
        /// <summary>
        /// Align of the cue image
        /// </summary>
        [DispId(0x60030054)]
        int CueImageAlign
        {
            // The alignment is an int code whose values are defined by the component, not by this
            // interface.
            [DispId(0x60030054)]
            get;
            // [param: In] marks the value as input-only. Nothing is written back to the caller.
            [DispId(0x60030054)]
            [param: In]
            set;
        }
        
        /// <summary>
        /// Progress monitor.
        /// </summary>
        [DispId(0x60030056)]
        IProgressMon ProgressMon
        {
            // The progress monitor is read-only. The list owns it, and callers only get a
            // reference to it through this interface pointer.
            [DispId(0x60030056)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Align of the progress monitor
        /// </summary>
        [DispId(0x60030057)]
        int ProgressAlign
        {
            // The alignment for the progress display, kept separately from CueImageAlign.
            [DispId(0x60030057)]
            get;
            // Setting this alignment does not change CueImageAlign.
            [DispId(0x60030057)]
            [param: In]
            set;
        }
        
        /// <summary>
        /// Start editing item text.
        /// </summary>
        /// <param name="nItem">[in] (Pointer-to 'int' delivered)  Item index</param>
        /// <param name="nColumn">[in] (0 by default)  Column index</param>
        /// <param name="nGroup">[in] (Pointer-to 'int' delivered)  Group index</param>
        /// <returns>No return value</returns>
        [DispId(0x60030059)]
        void StartEditText([In] int nItem, [In] int nColumn = 0, [In] int nGroup = 0);
        
        /// <summary>
        /// Stop editing item text.
        /// </summary>
        /// <param name="bCancel">[in] (FALSE by default)  if TRUE, discard all changes made, if FALSE, assume
        /// editing successfully finished.</param>
        /// <returns>No return value</returns>
        [DispId(0x6003005A)]
        void StopEditText([In] bool bCancel = false);
        
        /// <summary>
        /// Get index of item beign edited.
        /// </summary>
        /// <param name="nItem">[out] (Pointer-to 'sint32-default' delivered)  item index</param>
        /// <param name="nColumn">[out] (Pointer-to 'sint32-default' delivered)  column index.</param>
        /// <param name="nGroup">[out, retval] (Pointer-to 'sint32-default' delivered)  group index.</param>
        [DispId(0x6003005B)]
        void GetTextEditingItem(out int nItem, out int nColumn, out int nGroup);
        
        /// <summary>
        /// Resize columns by a new client width
        /// </summary>
        /// <param name="nSkipColumns">[in] (0 by default)  specifies columns that should not be resized.</param>
        /// <param name="nSkipColumnsCnt">[in] (Pointer-to 'int' delivered)  specifies the number of columns in nSkipColumns parameter.</param>
        [DispId(0x6003005C)]
        void ResizeColumnsByNewClient([In] [Optional, DefaultParameterValue(0)] ref int nSkipColumns, [In] int nSkipColumnsCnt = 0);
        
        /// <summary>
        /// Get and set item content margin.
        /// </summary>
        [DispId(0x6003005D)]
        int ItemContentMargin
        {
            // The item content margin is an int read and written through one DispId.
            [DispId(0x6003005D)]
            get;
            // Changing the margin alters the computed item sizes. UpdateItems recalculates sizes,
            // while RedrawItems does not.
            [DispId(0x6003005D)]
            [param: In]
            set;
        }
        
        /// <summary>
        /// Get and set item distance after image.
        /// </summary>
        [DispId(0x6003005F)]
        int ItemDistAfterImage
        {
            // The gap placed after an item's image is an int under its own DispId.
            [DispId(0x6003005F)]
            get;
            // Like the margin, this affects the computed item layout, so a size recalculation is
            // needed for it to show.
            [DispId(0x6003005F)]
            [param: In]
            set;
        }
        
        /// <summary>
        /// Skip a number of items with the same parameter and return an item.
        /// </summary>
        [DispId(0x60030061)]
        UIX_ListItemID FindItemByParam2([In, ComAliasName("PDFXEdit.PARAM_T")] uint nItemParam, [In] [Optional] ref UIX_ListItemID stStartFrom);
        
        /// <summary>
        /// Perform drag operation using item(s) starting from the specified
        /// position
        /// </summary>
        [DispId(0x60030062)]
        void DoDragDrop([In] ref tagPOINT stStartPos);
    }
}
