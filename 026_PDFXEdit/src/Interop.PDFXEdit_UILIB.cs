/*
 * Declares managed views of five COM interfaces: list-control callbacks, a per-item selection
 * callback, two mouse monitors and message-box callbacks. .NET code can implement or call them
 * without a separate interop assembly. Each GUID binds the managed type to its COM interface
 * identity. In every list and message-box callback, the first argument is the list or dialog that
 * raised the call, so one implementation can serve several controls. No method uses PreserveSig. A
 * failing HRESULT therefore surfaces as a managed exception, and an exception thrown by a managed
 * implementation is returned to the native caller as a failure HRESULT.
 */
namespace PDFXEdit
{
  using System;
  using System.Runtime.InteropServices;
  
  
  /// <summary>
  /// List callbacks are exposed only through an IUnknown-based vtable, so the COM slot of each
  /// method is fixed by its position in this declaration. Reordering, inserting or removing a
  /// member shifts every later slot and makes native calls land on the wrong method.
  /// ComConversionLoss records that the type-library import could not express some native signature
  /// exactly.
  /// </summary>
  [ComImportAttribute()]
  [GuidAttribute("1FFC36B5-0925-42F7-AB1A-DB148305ECF1")]
  [ComConversionLossAttribute()]
  [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIUnknown)]
  public interface IUIX_ListCallbacks
  {
    
    /// <summary>
    /// The available width arrives by value, and the item size is returned through the out struct.
    /// A managed implementation must assign the struct before returning.
    /// </summary>
    void List_OnGetItemSize([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref UIX_ListItemID stItemID, [InAttribute()] int nAvailWidth, out tagSIZE nItemSize);
    
    /// <summary>
    /// The text comes back as an LPWStr with a separate length. When native code calls a managed
    /// implementation, the marshaler allocates the returned string with CoTaskMemAlloc and the
    /// native side owns it. When managed code calls through this interface, the marshaler copies
    /// the native string and frees it with CoTaskMemFree.
    /// </summary>
    void List_OnGetItemText([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref UIX_ListItemID stItemID, [MarshalAsAttribute(UnmanagedType.LPWStr)] out string sText, out int nTextLen, [MarshalAsAttribute(UnmanagedType.Interface)] out IUIX_Font pFont, out int nDrawTextFlags);
    
    void List_OnGetItemTextSize([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref UIX_ListItemID stItem, [InAttribute()] [MarshalAsAttribute(UnmanagedType.LPWStr)] string sText, [InAttribute()] int nTextLen, [InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_Font pFont, [InAttribute()] int nDrawTextFlags, [InAttribute()] int nAvailTextWidth, out tagSIZE nTextSize);
    
    void List_OnGetItemImageSize([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref UIX_ListItemID stItemID, out tagSIZE nImageSize);
    
    /// <summary>
    /// The image is typed only as IUnknown, so the signature places no constraint on what object is
    /// returned. The opacity is a separate double out value.
    /// </summary>
    void List_OnGetItemImage([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref UIX_ListItemID stItemID, [MarshalAsAttribute(UnmanagedType.IUnknown)] out object pImage, out double nOpacity);
    
    /// <summary>
    /// Only a single rectangle is passed by reference next to the nRects count. Through this
    /// signature a managed implementation sees just the first rectangle directly, and any further
    /// ones must be reached through native memory.
    /// </summary>
    void List_OnDraw([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_RenderContext pRC, [InAttribute()] int nDrawStage, [InAttribute()] ref tagRECT stRects, [InAttribute()] int nRects, [InAttribute()] ref tagRECT stBoundsRect);
    
    void List_OnGetItemTextColor([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref UIX_ListItemID stItemID, out int nTextColor);
    
    void List_OnDrawItem([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_RenderContext pRC, [InAttribute()] ref UIX_ListItemID stItemID, [InAttribute()] ref tagRECT stItemRect, [InAttribute()] ref tagRECT stClip);
    
    void List_OnPostDrawItem([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_RenderContext pRC, [InAttribute()] ref UIX_ListItemID stItemID, [InAttribute()] ref tagRECT stItemRect, [InAttribute()] ref tagRECT stClip);
    
    /// <summary>
    /// Every argument here is input. The callback receives the text, font, colour, flags and
    /// rectangles already chosen and returns nothing but its HRESULT.
    /// </summary>
    void List_OnDrawItemText([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_RenderContext pRC, [InAttribute()] ref UIX_ListItemID pItemID, [InAttribute()] [MarshalAsAttribute(UnmanagedType.LPWStr)] string pText, [InAttribute()] int nTextLen, [InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_Font pFont, [InAttribute()] int nTextColor, [InAttribute()] int nDrawTextFlags, [InAttribute()] ref tagRECT pTextRect, [InAttribute()] ref tagRECT pClip);
    
    void List_OnDrawItemImage([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_RenderContext pRC, [InAttribute()] ref UIX_ListItemID stItemID, [InAttribute()] ref tagRECT stImageRect, [InAttribute()] ref tagRECT stClip);
    
    void List_OnHitTestItem([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref UIX_ListItemID stItemID, [InAttribute()] ref tagPOINT stItemPos, out int nItemHT);
    
    /// <summary>
    /// Without a MarshalAs override, bool parameters on COM interface methods marshal as
    /// VARIANT_BOOL. That is a 16-bit value where true is -1, not a 4-byte Win32 BOOL. Both sides
    /// must agree on this for every bool in these interfaces.
    /// </summary>
    void List_OnBeforeToggleGroup([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] int nGroup, [InAttribute()] bool bExpand, [InAttribute()] bool bByDblClick);
    
    void List_OnGroupToggled([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] int nGroup);
    
    void List_OnContextMenu([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref tagPOINT stPos, [InAttribute()] bool bByKey);
    
    void List_OnItemClick([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref UIX_ListItemID stItemID, [InAttribute()] int nItemHT, [InAttribute()] bool bDblClick);
    
    void List_OnItemClicked([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref UIX_ListItemID stItemID, [InAttribute()] int nItemHT, [InAttribute()] int nFlags);
    
    void List_OnItemChecked([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref UIX_ListItemID stItemID);
    
    void List_OnSelChanged([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, int nFlags);
    
    void List_OnChanged([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList);
    
    /// <summary>
    /// The In and Out attributes make the check state a two-way value. The caller supplies the
    /// proposed state, and whatever the callback writes is copied back.
    /// </summary>
    void List_OnBeforeCheckItem([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref UIX_ListItemID stItemID, [InAttribute()] [OutAttribute()] ref int nNewCheckState);
    
    void List_OnGetItemCheckState([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref UIX_ListItemID stItemID, out int nCheckState);
    
    void List_OnSetItemCheckState([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref UIX_ListItemID stItemID, [InAttribute()] int nNewCheckState);
    
    void List_OnGetItemSelState([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref UIX_ListItemID stItemID, out bool bSelected);
    
    void List_OnSetItemSelState([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref UIX_ListItemID stItemID, [InAttribute()] bool bSelect);
    
    void List_OnHdrItemContextMenu([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] int nItem, [InAttribute()] int nItemHT, [InAttribute()] ref tagPOINT stPos);
    
    void List_OnHdrItemClicked([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] int nItem, [InAttribute()] int nItemHT, [InAttribute()] int nFlags);
    
    void List_OnColumnWidthChanged([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] int nColumn, [InAttribute()] int nOldWidth);
    
    void List_OnHotItemChanged([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref UIX_ListItemID stOldHotItemID, [InAttribute()] int nOldHotItemHT);
    
    void List_OnGetItemFlags([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref UIX_ListItemID stItemID, out int nFlags);
    
    void List_OnScrollChanged([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref tagPOINT stScrollDeltas);
    
    void List_OnSize([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList);
    
    /// <summary>
    /// The storage medium crosses as a raw IntPtr and is not marshaled at all. ComAliasName only
    /// records the native type name, and reading or releasing the medium is left to native memory
    /// access by the implementer.
    /// </summary>
    void List_OnGetData([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref tagFORMATETC stFmtEtc, [InAttribute()] [ComAliasNameAttribute("PDFXEdit.wireSTGMEDIUM")] System.IntPtr stStdMed);
    
    /// <summary>
    /// The drop position is passed in and may be rewritten, since it is marked In and Out. The
    /// effect is a pure out value that the callback must set before returning. The same pattern is
    /// repeated in the drag-over callback.
    /// </summary>
    void List_OnDragEnter([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref tagFORMATETC pFmtEtc, [InAttribute()] [ComAliasNameAttribute("PDFXEdit.wireSTGMEDIUM")] System.IntPtr pStdMed, [InAttribute()] int nKeyState, [InAttribute()] ref tagPOINT pPos, [InAttribute()] [OutAttribute()] ref UIX_ListItemID pDropPos, out int pEffect);
    
    void List_OnDragOver([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref tagFORMATETC pFmtEtc, [InAttribute()] [ComAliasNameAttribute("PDFXEdit.wireSTGMEDIUM")] System.IntPtr pStdMed, [InAttribute()] int nKeyState, [InAttribute()] ref tagPOINT pPos, [InAttribute()] [OutAttribute()] ref UIX_ListItemID pDropPos, out int pEffect);
    
    void List_OnDragLeave([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList);
    
    void List_OnDrop([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref tagFORMATETC pFmtEtc, [InAttribute()] [ComAliasNameAttribute("PDFXEdit.wireSTGMEDIUM")] System.IntPtr pStdMed, [InAttribute()] int nEffect, [InAttribute()] ref tagPOINT pPos, [InAttribute()] ref UIX_ListItemID pDropPos);
    
    /// <summary>
    /// The supported-effects value is passed in and can be changed on return. Leaving the drag
    /// image null returns a null interface pointer to the caller.
    /// </summary>
    void List_OnBeginDrag([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref tagPOINT stPos, [InAttribute()] [OutAttribute()] ref int nSuppEffects, [MarshalAsAttribute(UnmanagedType.Interface)] out IUIX_ImageData pDragImage);
    
    void List_OnEndDrag([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] int nDropEffect);
    
    void List_OnBeforeShowTooltip([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref UIX_ListItemID stItem, [InAttribute()] int nHotItemHT, [InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_Tooltip pTooltipCtl);
    
    void List_OnBeginTextEdit([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref UIX_ListItemID stItem, [InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_Edit pEditCtl);
    
    void List_OnEndTextEdit([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref UIX_ListItemID stItem, [InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_Edit pEditCtl, [InAttribute()] bool bCancel);
    
    void List_OnSetItemText([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref UIX_ListItemID stItem, [InAttribute()] [MarshalAsAttribute(UnmanagedType.LPWStr)] string sText, [InAttribute()] int nTextLen);
    
    /// <summary>
    /// This overload returns the text as a BSTR instead of an LPWStr plus length, because a BSTR
    /// carries its own length. On a managed call through the interface, the marshaler frees the
    /// BSTR with SysFreeString after copying it.
    /// </summary>
    void List_OnGetItemText2([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref UIX_ListItemID stItemID, [MarshalAsAttribute(UnmanagedType.BStr)] out string sText, [MarshalAsAttribute(UnmanagedType.Interface)] out IUIX_Font pFont, out int nDrawTextFlags);
  }
  
  
  /// <summary>
  /// This is a single-method callback taking an item identifier and a hidden flag per invocation.
  /// It is declared IUnknown-only like the list callbacks, so its one vtable slot must stay first.
  /// </summary>
  [ComImportAttribute()]
  [GuidAttribute("FA0F52E6-82DC-4A5D-B0DC-2AF2319E716D")]
  [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIUnknown)]
  public interface IUIX_ListGetSelCallback
  {
    
    void ListGetSel_OnItem([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_List pList, [InAttribute()] ref UIX_ListItemID stItemID, [InAttribute()] bool bHidden);
  }
  
  
  /// <summary>
  /// With no InterfaceType attribute, a ComImport interface defaults to dual. The flags confirm it
  /// can be reached both through its vtable and late-bound through IDispatch. FNonExtensible means
  /// it does not accept members added at run time.
  /// </summary>
  [ComImportAttribute()]
  [TypeLibTypeAttribute(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual)]
  [GuidAttribute("5A908F79-E673-4776-8CFC-AF29DE009BCD")]
  public interface IUIX_MouseCaptureMonitor
  {
    
    /// <summary>
    /// Late-bound IDispatch callers invoke the method by this dispatch id rather than by name, so
    /// the id must match the native declaration.
    /// </summary>
    [DispIdAttribute(1610743808)]
    void OnMouseCaptureMonitor([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_ThreadContext pThreadContext);
  }
  
  
  /// <summary>
  /// Unlike the capture monitor, this interface is IUnknown-only and has no IDispatch path. The
  /// FOleAutomation flag limits its signature to automation-compatible types, which lets the
  /// standard type-library marshaler handle cross-apartment calls.
  /// </summary>
  [ComImportAttribute()]
  [TypeLibTypeAttribute(TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FNonExtensible)]
  [GuidAttribute("7AE52AAD-8807-46DA-8EF6-C20E2E8AEF2D")]
  [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIUnknown)]
  public interface IUIX_MouseOverMonitor
  {
    
    void OnMouseOverMonitor([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] IUIX_ThreadContext pThreadContext);
  }
  
  
  /// <summary>
  /// Message-box callbacks receive the dialog as their first argument. Unlike the list interfaces,
  /// they carry no In attributes on the dialog parameter, though interface pointers are input by
  /// default.
  /// </summary>
  [ComImportAttribute()]
  [GuidAttribute("DC986623-173C-43D4-B32E-D5F49C85E33A")]
  [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIUnknown)]
  public interface IUIX_MsgBoxCallback
  {
    
    void MsgBox_OnInit([MarshalAsAttribute(UnmanagedType.Interface)] IUIX_Dialog pMsgBox);
    
    void MsgBox_OnFinal([MarshalAsAttribute(UnmanagedType.Interface)] IUIX_Dialog pMsgBox);
    
    /// <summary>
    /// The notify result is returned as a 32-bit unsigned value. ComAliasName keeps the native
    /// PARAM_T name only as metadata, so the managed width is fixed at 32 bits by this declaration.
    /// </summary>
    void MsgBox_OnNotify([MarshalAsAttribute(UnmanagedType.Interface)] IUIX_Dialog pMsgBox, [InAttribute()] ref UIX_NotifyInfo stNotify, [ComAliasNameAttribute("PDFXEdit.PARAM_T")] out uint nResult);
  }
}
